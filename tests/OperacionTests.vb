Imports System.Data
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Operacion de la estacion: estaciones de trabajo, consola de autoservicio, productos,
' venta manual, pagos electronicos, consola de telemedicion, pagina de inicio y subida de archivos.
' Claves de prueba con 8 al frente (posicion 81, productos 808/809, series 801/802...).
Public Class OperacionTests
    ''' <summary>
    ''' Every workstation page used below is reached by appending its page name to this path, and
    ''' Url is prefixed to the result.
    ''' </summary>
    Private Const Estaciones As String = "/gasolinera/estacionestrabajo/"
    ''' <summary>
    ''' The console is always requested and posted with this query string, so every console call in
    ''' the tests goes to the same address.
    ''' </summary>
    Private Const Consola As String = "/gasolinera/autoservicio/autoservicio_visual.aspx?Bandera=152"

    ' Cliente con sesion iniciada.
    Private Function Sesion() As HttpClient
        ' Sesion makes one client and passes it through Entrar on the workstation list. Every page
        ' later read or posted with this client shares whatever that step sets up.
        Dim C = Cliente()
        Entrar(C, Estaciones & "listar_estaciones_trabajo.aspx")
        Return C
    End Function

    Private Function Leer(ByVal C As HttpClient, ByVal Ruta As String) As String
        ' GetStringAsync throws on a non-success status, and .Result wraps that in an
        ' AggregateException. A failing page therefore stops the test here instead of returning
        ' error HTML.
        Return C.GetStringAsync(Url & Ruta).Result
    End Function

    Private Function Cuerpo(ByVal R As HttpResponseMessage) As String
        ' Unlike Leer, this reads the body whatever the status code is, so it also works on the
        ' 302 answers to posts. The test asserts Found on those, which shows that redirects are
        ' not followed.
        Return R.Content.ReadAsStringAsync().Result
    End Function

    ' Devuelve la forma de Html a Ruta como el navegador, mas los Campos "nombre=valor" dados.
    Private Function Enviar(ByVal C As HttpClient, ByVal Ruta As String, ByVal Html As String, ByVal ParamArray Campos() As String) As HttpResponseMessage
        ' Each field is split at its first "=" only, so the value may contain more text. For
        ' example, "__EVENTARGUMENT=Y:12" gives the key "__EVENTARGUMENT" and the value "Y:12". A
        ' field with no "=" makes Substring(0, -1) throw, and a name given twice makes
        ' ToDictionary throw.
        Return Sitio.Enviar(C, Ruta, Html, Campos.ToDictionary(Function(Campo) Campo.Substring(0, Campo.IndexOf("=")), Function(Campo) Campo.Substring(Campo.IndexOf("=") + 1)))
    End Function

    ' Destino del enlace de postback numero N (0, 1...) del renglon de la tabla que contiene Texto.
    Private Function Enlace(ByVal Html As String, ByVal Texto As String, ByVal N As Integer) As String
        ' The split on "<tr" gives one fragment per table row, and First takes the first row that
        ' contains Texto. Texto must therefore be specific to one row, and First throws if no row
        ' has it.
        Dim Renglon = Html.Split({"<tr"}, StringSplitOptions.None).First(Function(R) R.Contains(Texto))
        ' The regex captures the first argument of each __doPostBack call, whose quotes are
        ' encoded as &#39;. The capture stops at the first "&", where that encoded quote begins,
        ' and N selects the Nth such call in the row.
        Return WebUtility.HtmlDecode(Regex.Matches(Renglon, "__doPostBack\(&#39;([^&]*)&#39;")(N).Groups(1).Value)
    End Function

    Private Function Dato(ByVal Sql As String, ByVal ParamArray Valores() As Object) As Object
        ' This returns the first column of the first row, so an empty result fails at Rows(0). The
        ' queries used with it are aggregates or lookups of rows the test has just written.
        Return Consultar(Sql, Valores).Rows(0)(0)
    End Function

    <Fact>
    Public Sub EstacionDeTrabajoSeDaDeAltaSeModificaYSeEliminaConSuBitacora()
        ' Rows from earlier runs are removed first, so the series and the machine name can be
        ' inserted and looked up again without duplicates.
        Ejecutar("Delete TEstacionesTrabajo Where NombreMaquina Like 'PC8%' Delete TSeriesFact Where NumSerie In (801, 802)")
        ' Series 801 and 802 both exist before the page is loaded, so both can appear in the
        ' series lists.
        Ejecutar("Insert TSeriesFact (NumSerie, NumEs, Descripcion, NumFacturaSerie) Values (801, 0, 'S801', 5) Insert TSeriesFact (NumSerie, NumEs, Descripcion, NumFacturaSerie) Values (802, 0, 'S802', 9)")
        Dim C = Sesion()
        ' Elegir la estacion recarga las dos listas de series (su postback va primero, como en el navegador).
        Dim Alta = Cuerpo(Enviar(C, Estaciones & "alta_estacion_trabajo.aspx", Leer(C, Estaciones & "alta_estacion_trabajo.aspx"), "__EVENTTARGET=CNumEs", "CNumEs=1"))
        ' Cambiar la serie 1 quita esa serie de la lista de la serie 2.
        Dim Filtro = Cuerpo(Enviar(C, Estaciones & "alta_estacion_trabajo.aspx", Alta, "__EVENTTARGET=CNumSerie1", "CNumSerie1=802"))
        ' With Singleline, the lazy ".*?" stops at the first closing tag after CNumSerie2, so
        ' options of the other list are not counted.
        Dim Serie2 = Regex.Match(Filtro, "<select name=""CNumSerie2"".*?</select>", RegexOptions.Singleline).Value
        Assert.Contains("value=""801""", Serie2)
        Assert.DoesNotContain("value=""802""", Serie2)
        ' This is posted from the filtered page so that its postback state matches. The series are
        ' assigned in the opposite order to how they were inserted, 802 first and 801 second.
        Dim R = Enviar(C, Estaciones & "alta_estacion_trabajo.aspx", Filtro, "CNombreMaquina=PC801", "CDescripcion=Caja 8", "CNumSerie1=802", "CNumSerie2=801", "BtnAceptar=Aceptar")
        ' A save that succeeds answers with a redirect, not with the form again.
        Assert.Equal(HttpStatusCode.Found, R.StatusCode)
        ' The lookup matches the name and both series together, so a save that dropped or swapped
        ' a series finds no row and fails in Dato.
        Dim Num = CInt(Dato("Select NumEstacionTrabajo From TEstacionesTrabajo Where NombreMaquina = 'PC801' and NumSerie1 = 802 and NumSerie2 = 801"))
        ' Requiring exactly one log row also catches an entry that is written twice.
        Assert.Equal(1, CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumEstacionTrabajo = @p0 and Descripcion = 'Alta de Estacion Trabajo'", Num)))

        Dim Ruta = Estaciones & "estacion_trabajo.aspx?NumEstacionTrabajo=" & Num & "&NumEs=1"
        Dim Edicion = Leer(C, Ruta)
        Assert.Contains("value=""Caja 8""", Edicion)
        ' The series are swapped back to 801 and 802, so the update is visible on both columns and
        ' not only on the description.
        Enviar(C, Ruta, Edicion, "CDescripcion=Caja 8b", "CNumSerie1=801", "CNumSerie2=802", "BtnAceptar=Aceptar")
        ' T-SQL Str right-justifies a number in ten characters, and LTrim removes the padding. For
        ' example, Str(801) gives "       801", and the whole expression yields "Caja 8b|801|802".
        Assert.Equal("Caja 8b|801|802", CStr(Dato("Select Descripcion + '|' + LTrim(Str(NumSerie1)) + '|' + LTrim(Str(NumSerie2)) From TEstacionesTrabajo Where NumEstacionTrabajo = @p0", Num)))
        Assert.Equal(1, CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumEstacionTrabajo = @p0 and Descripcion = 'Modif de Estacion Trabajo'", Num)))

        ' Eliminar pide confirmacion; el Si la borra.
        Dim Lista = Leer(C, Estaciones & "listar_estaciones_trabajo.aspx")
        ' The second postback link of the PC801 row is posted. As the assertion after it shows,
        ' this only shows the confirmation question and leaves the row in place.
        Dim Pregunta = Cuerpo(Enviar(C, Estaciones & "listar_estaciones_trabajo.aspx", Lista, "__EVENTTARGET=" & Enlace(Lista, "PC801", 1)))
        Assert.Contains("Esta seguro que desea eliminar la Estacion de Trabajo Caja 8b", Pregunta)
        Assert.Equal(1, CInt(Dato("Select Count(*) From TEstacionesTrabajo Where NumEstacionTrabajo = @p0", Num)))
        ' The answer is a postback aimed at Mensaje whose argument is "Y:" followed by the station
        ' number. For station 12 the argument would be "Y:12", which ties the answer to the row
        ' being deleted.
        Dim Final = Cuerpo(Enviar(C, Estaciones & "listar_estaciones_trabajo.aspx", Pregunta, "__EVENTTARGET=Mensaje", "__EVENTARGUMENT=Y:" & Num))
        Assert.DoesNotContain("PC801", Final)
        Assert.Equal(0, CInt(Dato("Select Count(*) From TEstacionesTrabajo Where NumEstacionTrabajo = @p0", Num)))
        ' The delete must be logged once under the same station number, even though the station
        ' row is gone.
        Assert.Equal(1, CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumEstacionTrabajo = @p0 and Descripcion = 'Baja de Estacion Trabajo'", Num)))
    End Sub

    ' Con una sola estacion no hay cambio de estacion que recargue las series: la primera carga ya
    ' ofrece las suyas.
    <Fact>
    Public Sub AltaDeEstacionDeTrabajoOfreceLasSeriesDeLaUnicaEstacion()
        Ejecutar("Delete TEstaciones Where NumEs = 1010 Delete TSeriesFact Where NumSerie = 803")
        ' Series 803 belongs to station 1, so it is only offered if the first load already fills
        ' the series lists for that station.
        Ejecutar("Insert TSeriesFact (NumSerie, NumEs, Descripcion, NumFacturaSerie) Values (803, 1, 'S803', 3)")
        Dim Alta = Leer(Sesion(), Estaciones & "alta_estacion_trabajo.aspx")
        ' The series is removed right after the page is read and before the assertion, so a
        ' failing assertion does not leave it behind.
        Ejecutar("Delete TSeriesFact Where NumSerie = 803")
        Assert.Contains("value=""803""", Regex.Match(Alta, "<select name=""CNumSerie1"".*?</select>", RegexOptions.Singleline).Value)
    End Sub

    ' Posicion 81 en autoservicio con la venta NumMov cargada; devuelve NumMov.
    Private Function Posicion(ByVal Estado As Integer, ByVal Prepago As Decimal) As Integer
        ' Productos makes sure product 3 exists, because the sale and the position below use it.
        Productos()
        ' Clearing the position and its log rows lets later tests count log entries for position
        ' 81 starting from zero.
        Ejecutar("Delete TPosCarga Where NumEs = 1 and NumPosCarga = 81 Delete TBitacoraGarretec Where NumPosCarga = 81")
        ' The sale is 10 units at 22.5, which gives the Monto of 225 that the position row
        ' repeats.
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Precio, Monto) Values (1, 81, 3, 2, 10, 22.5, 225)")
        ' Max takes the highest movement number for position 81, which is the sale just inserted
        ' when numbers grow.
        Dim NumMov = CInt(Dato("Select Max(NumMov) From TMovs Where NumPosCarga = 81"))
        ' The position points at that sale through NumMov. Its state and prepayment come from the
        ' caller, and NumUsuario 7 is the value the close test later sees reset to 0.
        Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, ModoOperacion, EstadoActual, Producto, Monto, Volumen, Prepago, NumMov, NumUsuario) Values (1, 81, 'PC 81', 3, @p0, 3, 225, 10, @p1, @p2, 7)", Estado, Prepago, NumMov)
        Return NumMov
    End Function

    Private Function Boton(ByVal Nombre As String) As String()
        ' An image button posts its click coordinates as Nombre.x and Nombre.y instead of a
        ' name=value pair, and that is how the page tells which button was pressed. Position 81 is
        ' always sent as the selected position.
        Return {Nombre & ".x=5", Nombre & ".y=5", "CNumPosCarga=81"}
    End Function

    <Fact>
    Public Sub ConsolaDeAutoservicioCobraPrepagoYRegresaElCambio()
        ' State 1 is the waiting state that the reauthorize test below returns to, so a prepayment
        ' is accepted here.
        Posicion(1, 0)
        Dim C = Sesion()
        Dim Pantalla = Leer(C, Consola)
        Assert.Contains("PC81", Pantalla)
        ' Concat appends the amount to the button fields, and ToArray turns the result back into
        ' the array that the ParamArray expects.
        Pantalla = Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnPrepago").Concat({"CMontoPrepago=100"}).ToArray()))
        Assert.Equal(100D, CDec(Dato("Select Prepago From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
        Assert.Contains("PrePago:", Texto(Pantalla))
        ' Un segundo prepago pregunta antes de sumarse; el Si (BtnMasPrepago) lo suma.
        Pantalla = Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnPrepago").Concat({"CMontoPrepago=50"}).ToArray()))
        ' The second prepayment only renders a script call to BtnMasPrepago, and the next
        ' assertion shows that nothing is added yet.
        Assert.Contains("BtnMasPrepago('", Pantalla)
        Assert.Equal(100D, CDec(Dato("Select Prepago From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
        ' This posts what the confirmation would send directly: the button, the position and the
        ' same amount. The result is 100 + 50 = 150.
        Pantalla = Cuerpo(Enviar(C, Consola, Pantalla, "BtnMasPrepago=Mas", "CNumPosCarga=81", "CMontoPrepago=50"))
        Assert.Equal(150D, CDec(Dato("Select Prepago From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
        ' The log text ends with the added amount, so a 50 prepayment is logged as
        ' "AplicandoPrePago:50".
        Assert.Equal(1, CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumPosCarga = 81 and Descripcion = 'AplicandoPrePago:50'")))
        Pantalla = Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnCambio")))
        ' Returning the change clears the whole prepayment, from 150 to 0.
        Assert.Equal(0D, CDec(Dato("Select Prepago From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
        ' Sin prepago no hay cambio que regresar.
        Assert.Contains("No se pueden Regresar Cero Pesos", Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnCambio"))))
        ' Cerrar la consola libera las posiciones de la estacion.
        Assert.Equal("/garretec/comunes/clean.aspx?NumEs=1", Enviar(C, Consola, Pantalla, Boton("BtnCerrar")).Headers.Location.OriginalString)
        ' The redirect is not followed automatically, so the clean page is requested here. Url
        ' already ends at the application root, so the prefix is left out of the path.
        Leer(C, "/comunes/clean.aspx?NumEs=1")
        ' Visiting the clean page sets the NumUsuario of 7 written by Posicion back to 0.
        Assert.Equal(0, CInt(Dato("Select NumUsuario From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
    End Sub

    <Fact>
    Public Sub ConsolaDeAutoservicioRespetaElEstadoDeLaPosicion()
        ' According to the comment below, state 7 is the dispensing state, so the console must
        ' refuse a prepayment and returning change.
        Posicion(7, 0)
        ' Position 82 is added with state 0 and no prepayment or sale, so it sits on the screen
        ' next to position 81.
        Ejecutar("Delete TPosCarga Where NumEs = 1 and NumPosCarga = 82 Insert TPosCarga (NumEs, NumPosCarga, Descripcion, ModoOperacion, EstadoActual, Producto, Monto, Volumen) Values (1, 82, 'PC 82', 3, 0, 3, 0, 0)")
        Dim C = Sesion()
        Dim Pantalla = Leer(C, Consola)
        ' La posicion 82 sin comunicacion (estado 0) no muestra el estado de la 81 (Despachando).
        Dim Estado82 = Regex.Match(Pantalla, "id='PC82'.*?<b>(.*?)</b>", RegexOptions.Singleline)
        ' Position 82 is deleted before the assertions, so a failure does not leave it for other
        ' tests.
        Ejecutar("Delete TPosCarga Where NumEs = 1 and NumPosCarga = 82")
        Assert.True(Estado82.Success)
        Assert.Equal("", Estado82.Groups(1).Value)
        Assert.Contains("No se puede hacer un Prepago a esta Posicion de Carga", Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnPrepago").Concat({"CMontoPrepago=100"}).ToArray())))
        Assert.Contains("Su estado no es Esperando", Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnCambio"))))
        ' Prepago is still 0, which shows that neither refused action wrote to the position.
        Assert.Equal(0D, CDec(Dato("Select Prepago From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
        ' Fin de despacho con prepago sobrante: se puede reautorizar y vuelve a Esperando.
        Ejecutar("Update TPosCarga Set EstadoActual = 8, Prepago = 30 Where NumEs = 1 and NumPosCarga = 81")
        Enviar(C, Consola, Pantalla, Boton("BtnReautorizar"))
        Assert.Equal(1, CInt(Dato("Select EstadoActual From TPosCarga Where NumEs = 1 and NumPosCarga = 81")))
        ' After the first reauthorization the state is 1, so a second attempt is refused.
        Assert.Contains("No se puede Reautorizar", Cuerpo(Enviar(C, Consola, Pantalla, Boton("BtnReautorizar"))))
        ' La barra de arriba de autoservicio muestra que hay posiciones de la estacion de la sesion.
        Assert.Contains("<img>", Leer(C, "/comunes/arribaautoservicio.aspx"))
    End Sub

    <Fact>
    Public Sub VentaDeLaPosicionSeAsignaAUnaEmpresaPorSuTarjeta()
        ' The position is loaded in state 8 with the sale from Posicion, which is worth 225.
        Dim NumMov = Posicion(8, 0)
        ' Earlier FLOTA8 companies are retyped instead of deleted, and card T808 is removed so it
        ' can be linked to the company inserted next.
        Ejecutar("Delete TIDBandaMagnetica Where IDBandaMagnetica = 'T808' Update TEmpresas Set TipoEmpresa = 3 Where Siglas = 'FLOTA8'")
        Ejecutar("Insert TEmpresas (RazonSocial, Siglas, TipoEmpresa, Saldo) Values ('Flotilla Ocho', 'FLOTA8', 2, 1000)")
        ' Max picks the highest-numbered FLOTA8 company, which is the one just inserted when
        ' numbers grow.
        Dim NumEmpresa = CInt(Dato("Select Max(NumEmpresa) From TEmpresas Where Siglas = 'FLOTA8'"))
        Ejecutar("Insert TIDBandaMagnetica (IDBandaMagnetica, NumEmpresa) Values ('T808', @p0)", NumEmpresa)
        Dim C = Sesion()
        Dim Pantalla = Cuerpo(Enviar(C, Consola, Leer(C, Consola), Boton("BtnCapturarVenta")))
        Assert.Contains("Asignar Venta a Empresa", Pantalla)
        ' An unknown card is tried first, so the error text is checked before the real search.
        Pantalla = Cuerpo(Enviar(C, Consola, Pantalla, "IDBandaMagnetica=NOEXISTE", "BtnBuscar=Buscar"))
        Assert.Contains("No se Encontro Ninguna Empresa", Pantalla)
        Pantalla = Cuerpo(Enviar(C, Consola, Pantalla, "IDBandaMagnetica=T808", "BtnBuscar=Buscar"))
        Assert.Contains("Flotilla Ocho", Pantalla)
        ' Because ChkImprimirNota is sent, a print job must be queued for the new credit movement.
        Enviar(C, Consola, Pantalla, "ChkImprimirNota=on", "BtnAceptar=Aceptar")
        ' The credit movement is found through NumMovFact, which links it to the sale that
        ' Posicion created.
        Dim Credito = Consultar("Select NumMov, TipoMov, Monto, SaldoAnt, Saldo, Descripcion From TMovs Where NumMovFact = @p0 and NumEmpresa = @p1", NumMov, NumEmpresa).Rows(0)
        ' With a balance of 1000 and a sale of 225, the balance goes to 1000 + 225 = 1225. The
        ' amounts are formatted to four places, so the comparison does not depend on decimal
        ' scale.
        Assert.Equal("3|225.0000|1000.0000|1225.0000|T808", String.Join("|", Credito("TipoMov"), CDec(Credito("Monto")).ToString("0.0000"), CDec(Credito("SaldoAnt")).ToString("0.0000"), CDec(Credito("Saldo")).ToString("0.0000"), Credito("Descripcion")))
        Assert.Equal(1225D, CDec(Dato("Select Saldo From TEmpresas Where NumEmpresa = @p0", NumEmpresa)))
        Assert.Equal(1, CInt(Dato("Select Count(*) From TImpresionesPend Where NumMov = @p0", Credito("NumMov"))))
        ' Una venta ya asignada no se asigna otra vez.
        Assert.Equal(-1, CInt(Dato("Select NumFactura From TMovs Where NumMov = @p0", NumMov)))
        ' A fresh console page is used, so the refusal comes from the stored sale and not from
        ' leftover form state.
        Assert.Contains("ya a sido Asignada", Cuerpo(Enviar(C, Consola, Leer(C, Consola), Boton("BtnCapturarVenta"))))
    End Sub

    Private Sub Productos()
        ' Only the test products 808 and 809 and the stock of 808 are removed. Product 3 is never
        ' deleted.
        Ejecutar("Delete TProductos Where Producto In (808, 809) Delete TExistenciasProductos Where Producto = 808")
        ' Product 808 has Tipo 0, a price of 120, IEPS of 1.5 and 50 available. These are the
        ' numbers the manual sale test checks.
        Ejecutar("Insert TProductos (Producto, Codigo, Descripcion, Precio, PrecioFact, IEPS, Disponibles, Tipo) Values (808, 'AC808', 'Aceite 808', 120, 120, 1.5, 50, 0)")
        Ejecutar("Insert TProductos (Producto, Codigo, Descripcion, Precio, PrecioFact, Tipo) Values (809, 'C809', 'Combustible 809', 20, 20, 1)")
        ' Diesel is inserted only when product 3 is missing, so an existing row keeps its values.
        Ejecutar("If Not Exists (Select * From TProductos Where Producto = 3) Insert TProductos (Producto, Codigo, Descripcion, Precio, PrecioFact, Tipo) Values (3, 'D', 'Diesel', 23.5, 23.5, 1)")
        ' The stock of 50 for product 808 in station 1 is what the manual sale reduces.
        Ejecutar("Insert TExistenciasProductos (NumEs, NumExhibidorProductos, Producto, Existencia) Values (1, 1, 808, 50)")
    End Sub

    <Fact>
    Public Sub ProductoSeModificaYSeEliminaPeroUnCombustibleSoloCambiaSusDatosDeFactura()
        Productos()
        Dim C = Sesion()
        ' The values are saved before the edit so they can be compared afterwards and the billing
        ' price restored.
        Dim Anterior = Consultar("Select Descripcion, Precio, PrecioFact From TProductos Where Producto = 3").Rows(0)
        Try
            Dim Ruta = "/gasolinera/productos/manejo_productos.aspx?Producto=3"
            Dim Edicion = Cuerpo(Enviar(C, Ruta, Leer(C, Ruta), "BtnModificar=Modificar"))
            Assert.Contains("solo podra Modificar el Precio de Facturacion", Edicion)
            ' A new description and price are posted as well, and the assertions require that both
            ' are ignored for product 3.
            Enviar(C, Ruta, Edicion, "CDescripcion=Otro", "CPrecio=1", "CPrecioFact=30.5", "BtnGuardar=Guardar")
            Dim Diesel = Consultar("Select Descripcion, Precio, PrecioFact From TProductos Where Producto = 3").Rows(0)
            Assert.Equal(Anterior("Descripcion"), Diesel("Descripcion"))
            Assert.Equal(CDec(Anterior("Precio")), CDec(Diesel("Precio")))
            Assert.Equal(30.5D, CDec(Diesel("PrecioFact")))
        Finally
            ' Finally restores the billing price even if an assertion fails. PrecioFact is the
            ' only column allowed to change, so restoring it undoes the edit.
            Ejecutar("Update TProductos Set PrecioFact = @p0 Where Producto = 3", Anterior("PrecioFact"))
        End Try
        ' La lista de productos liga a cada uno, y a ella regresa el producto guardado.
        Dim Lista = "/gasolinera/productos/listar_productos.aspx"
        ' The list links each product to its edit page with the application prefix and the product
        ' number in the query string.
        Assert.Contains("href=""/garretec/gasolinera/productos/manejo_productos.aspx?Producto=808"">Aceite 808</a>", Leer(C, Lista))
        Dim Ruta8 = "/gasolinera/productos/manejo_productos.aspx?Producto=808"
        Dim Aceite = Cuerpo(Enviar(C, Ruta8, Leer(C, Ruta8), "BtnModificar=Modificar"))
        ' Saving answers with a redirect back to the list, written with the application prefix.
        Assert.Equal("/garretec" & Lista, Enviar(C, Ruta8, Aceite, "CDescripcion=Aceite Ocho", "CPrecio=130", "BtnGuardar=Guardar").Headers.Location.ToString())
        Assert.Contains("Aceite Ocho", Leer(C, Lista))
        Assert.Equal("Aceite Ocho", CStr(Dato("Select Descripcion From TProductos Where Producto = 808")))
        Assert.Equal(130D, CDec(Dato("Select Precio From TProductos Where Producto = 808")))
        ' At least one row is required because the log rows for 808 are not cleared between runs.
        Assert.True(CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumProducto = 808 and Descripcion = 'Modif de Producto'")) >= 1)
        ' The delete is posted from a fresh page, after the modification has been saved.
        Enviar(C, Ruta8, Leer(C, Ruta8), "BtnEliminar=Eliminar")
        Assert.Equal(0, CInt(Dato("Select Count(*) From TProductos Where Producto = 808")))
        Assert.True(CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumProducto = 808 and Descripcion = 'Elimacion Producto'")) >= 1)
        ' Los combustibles no se pueden eliminar: la pagina no ofrece el boton.
        Assert.DoesNotContain("BtnEliminar", Leer(C, "/gasolinera/productos/manejo_productos.aspx?Producto=3"))
    End Sub

    <Fact>
    Public Sub VentaManualDeContadoRegistraElMovimientoYBajaLaExistencia()
        Productos()
        Dim C = Sesion()
        Dim Ruta = "/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx"
        Dim Forma = Leer(C, Ruta)
        ' The product list values combine the product number and its type, separated by "#". The
        ' oil, Tipo 0, is offered, and the fuel 809, Tipo 1, is not.
        Assert.Contains("value=""808#0""", Forma)
        Assert.DoesNotContain("809#1", Forma)
        ' The current highest movement number marks where the test begins. IsNull gives 0 when
        ' TMovs is empty.
        Dim Antes = CInt(Dato("Select IsNull(Max(NumMov), 0) From TMovs"))
        ' The confirmation text repeats the volume and the product description that were posted.
        Assert.Contains("Volumen:3, Producto:Aceite 808", Texto(Cuerpo(Enviar(C, Ruta, Forma, "CProducto=808#0", "CVolumen=3", "ChkImprimirNota=on", "BtnAceptar=Aceptar"))))
        Dim Mov = Consultar("Select NumMov, TipoMov, Monto, IEPS, Totalizador, NumMovFact, NumUsuario From TMovs Where Producto = 808 and NumMov > @p0", Antes).Rows(0)
        Assert.Equal(2, CInt(Mov("TipoMov")))
        ' The amount is 3 units at the price of 120, so 3 × 120 = 360.
        Assert.Equal(360D, CDec(Mov("Monto")))
        Assert.Equal(1.5D, CDec(Mov("IEPS")))
        ' Totalizador holds the stock left after the sale, 50 − 3 = 47, which is the same value as
        ' the stock row checked below.
        Assert.Equal(47.0, CDbl(Mov("Totalizador")))
        ' A manual sale points NumMovFact at its own movement number.
        Assert.Equal(CInt(Mov("NumMov")), CInt(Mov("NumMovFact")))
        Assert.Equal(47.0, CDbl(Dato("Select Existencia From TExistenciasProductos Where NumEs = 1 and Producto = 808")))
        ' The print job is queued with the same amount of 360.
        Assert.Equal(360D, CDec(Dato("Select Monto From TImpresionesPend Where NumMov = @p0", Mov("NumMov"))))
    End Sub

    <Fact>
    Public Sub TransaccionDePagoElectronicoCambiaDeEstadoEnLaVentanaDeTiempo()
        Productos()
        ' Every earlier R82 transaction is cleared, so the list only shows the four rows inserted
        ' below.
        Ejecutar("Delete TTransaccionesPagoElectronico Where Respuesta Like 'R82%'")
        ' R820 is type 2 and 10 minutes old, so it falls in the window.
        Ejecutar("Insert TTransaccionesPagoElectronico (TipoTransaccion, Estado, Respuesta, Fecha, NumPosCarga, Producto, Volumen, Monto) Values (2, 6, 'R820', DateAdd(minute, -10, GetDate()), 82, 808, 10, 235)")
        ' R821 is also 10 minutes old but has type 1.
        Ejecutar("Insert TTransaccionesPagoElectronico (TipoTransaccion, Estado, Respuesta, Fecha, NumPosCarga, Producto, Volumen, Monto) Values (1, 6, 'R821', DateAdd(minute, -10, GetDate()), 82, 808, 10, 235)")
        ' R822 is type 2 but 90 minutes old, outside the hour.
        Ejecutar("Insert TTransaccionesPagoElectronico (TipoTransaccion, Estado, Respuesta, Fecha, NumPosCarga, Producto, Volumen, Monto) Values (2, 6, 'R822', DateAdd(minute, -90, GetDate()), 82, 808, 10, 235)")
        ' R823 is type 2 and stamped now.
        Ejecutar("Insert TTransaccionesPagoElectronico (TipoTransaccion, Estado, Respuesta, Fecha, NumPosCarga, Producto, Volumen, Monto) Values (2, 6, 'R823', GetDate(), 82, 808, 10, 235)")
        Dim C = Sesion()
        Dim Ruta = "/gasolinera/operacion/transaccionespagoelectronico/estatus_transacciones_pagoelectronico.aspx"
        Dim Lista = Leer(C, Ruta)
        ' Solo ventas (tipo 2) de la ultima hora.
        Assert.Contains("R820", Lista)
        ' Tambien la de hace un momento.
        Assert.Contains("R823", Lista)
        ' R821 is left out because of its type.
        Assert.DoesNotContain("R821", Lista)
        ' R822 is left out because of its age.
        Assert.DoesNotContain("R822", Lista)
        Assert.Contains("Caduc y Cancelada", Lista)
        ' The second link of the R820 row moves the transaction from state 6 to state 8.
        Dim Cambio = Cuerpo(Enviar(C, Ruta, Lista, "__EVENTTARGET=" & Enlace(Lista, "R820", 1)))
        Assert.Equal(8, CInt(Dato("Select Estado From TTransaccionesPagoElectronico Where Respuesta = 'R820'")))
        ' La lista de caducadas sigue mostrandola, ahora con las opciones del estado 8.
        Assert.Contains("Caducada y cancelada", Cambio)
        Assert.Contains(">Caducada</a>", Cambio)
        ' The link is taken from the new page. In state 8 the first link of the row returns the
        ' transaction to state 6.
        Enviar(C, Ruta, Cambio, "__EVENTTARGET=" & Enlace(Cambio, "R820", 0))
        Assert.Equal(6, CInt(Dato("Select Estado From TTransaccionesPagoElectronico Where Respuesta = 'R820'")))
    End Sub

    <Fact>
    Public Sub ConsolaDeTelemedicionSeDaDeAltaYSeModifica()
        ' All controllers of station 1 are removed, so the page opens with nothing configured and
        ' the save inserts a new one.
        Ejecutar("Delete TControladoresTanques Where NumEs = 1")
        Dim C = Sesion()
        Dim Ruta = "/veeder-root/config_veeder.aspx"
        Dim Forma = Leer(C, Ruta)
        Enviar(C, Ruta, Forma, "CTipoConsolaTT=2", "CDescripcion=Consola822", "CPuerto=COM3:", "CVelocidad=9600", "CParidad=n", "CTimeOutTx=822", "CTimeOutRx=823", "BtnGuardar=Guardar")
        ' Several saved fields are matched at once, so any field that was dropped makes the lookup
        ' fail.
        Dim Num = CInt(Dato("Select NumControladorTanques From TControladoresTanques Where NumEs = 1 and Descripcion = 'Consola822' and Puerto = 'COM3:' and Velocidad = 9600 and TimeOutRx = 823"))
        Assert.Equal(1, CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumControladorTanques = @p0 and Descripcion = 'Nuevo Controlador Tanques'", Num)))
        Forma = Leer(C, Ruta)
        ' After the save, type 2 is shown by its catalog name.
        Assert.Contains("Veeder-Root TLS-300", Texto(Forma))
        ' Modificar must be posted before the fields can be edited and saved.
        Forma = Cuerpo(Enviar(C, Ruta, Forma, "BtnModificar=Modificar"))
        ' Only the description and the stop bits are sent, so the port must keep the value COM3:
        ' from the first save.
        Enviar(C, Ruta, Forma, "CDescripcion=Consola822b", "CBitsStop=2", "BtnGuardar=Guardar")
        Assert.Equal("Consola822b|2|COM3:", CStr(Dato("Select Descripcion + '|' + LTrim(Str(BitsStop)) + '|' + Puerto From TControladoresTanques Where NumControladorTanques = @p0", Num)))
        Assert.Equal(1, CInt(Dato("Select Count(*) From TBitacoraGarretec Where NumControladorTanques = @p0 and Descripcion = 'Modificacion Controlador Tanqu'", Num)))
    End Sub

    <Fact>
    Public Sub ConsolaConTipoFueraDelCatalogoSeModificaSinDuplicarse()
        ' The controller is stored with type 99, which is not in the catalog that the form lists.
        Ejecutar("Delete TControladoresTanques Where NumEs = 1 Insert TControladoresTanques (NumEs, Descripcion, TipoConsolaTT) Values (1, 'Consola824', 99)")
        Dim C = Sesion()
        Dim Ruta = "/veeder-root/config_veeder.aspx"
        Enviar(C, Ruta, Leer(C, Ruta), "CTipoConsolaTT=2", "CDescripcion=Consola824b", "CTimeOutTx=0", "CTimeOutRx=0", "BtnGuardar=Guardar")
        ' Count and Max are read in one row. The result "1|Consola824b" shows that the existing
        ' row was updated and no second row was added.
        Assert.Equal("1|Consola824b", CStr(Dato("Select LTrim(Str(Count(*))) + '|' + Max(Descripcion) From TControladoresTanques Where NumEs = 1")))
    End Sub

    <Fact>
    Public Sub InicioMuestraClientesSegunLaOpcion77YNoElAutoservicioSinSuCarpeta()
        Dim C = Sesion()
        ' A user with option 77 sees the clients button on the start page.
        Assert.Contains("id=""BtnClientes""", Leer(C, "/index.aspx"))
        Assert.DoesNotContain("BtnAutoServicio", Leer(C, "/index.aspx"))
        ' The users who hold option 77 are saved before the option is removed, so they can be
        ' restored.
        Dim Opciones = Consultar("Select NumUsuario From TOpcionesAut Where Opcion = 77")
        Try
            Ejecutar("Delete TOpcionesAut Where Opcion = 77")
            Assert.DoesNotContain("BtnClientes", Leer(C, "/index.aspx"))
        Finally
            ' Finally reinserts one row for each saved user, even if the assertion fails.
            For Each R As DataRow In Opciones.Rows
                Ejecutar("Insert TOpcionesAut (NumUsuario, Opcion) Values (@p0, 77)", R("NumUsuario"))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub SubirArchivoGuardaElPermitidoYRechazaTipoYTamano()
        Dim C = Sesion()
        Dim Forma = Leer(C, "/subirarchivo2.aspx")
        ' Subir builds a multipart post by hand. It copies the hidden state fields from the form,
        ' adds the button and one file of the given name and size, and returns the page text.
        Dim Subir = Function(Nombre As String, Bytes As Integer) As String
                        Dim Datos As New MultipartFormDataContent()
                        ' All uploads reuse the state of the first form read, not the pages the
                        ' uploads return.
                        For Each Campo In {"__VIEWSTATE", "__EVENTVALIDATION", "__VIEWSTATEGENERATOR"}
                            ' The regex expects the name attribute to come before the value
                            ' attribute in each hidden input. A field that is not found is simply
                            ' not sent.
                            Dim M = Regex.Match(Forma, "name=""" & Campo & """[^>]*value=""([^""]*)""")
                            If M.Success Then Datos.Add(New StringContent(M.Groups(1).Value), Campo)
                        Next
                        Datos.Add(New StringContent("Cargar Archivo"), "BtnAceptar")
                        ' The file is a zero-filled array of Bytes bytes, so only its name and
                        ' size differ between calls.
                        Datos.Add(New ByteArrayContent(New Byte(Bytes - 1) {}), "Archivo", Nombre)
                        Return Texto(Cuerpo(C.PostAsync(Url & "/subirarchivo2.aspx", Datos).Result))
                    End Function
        Assert.Contains("Archivo Cargado", Subir("prueba818.txt", 10))
        Assert.Contains("Tipo de Archivo no Permitido", Subir("prueba818.aspx", 10))
        ' 1,100,000 bytes is more than the 1MB limit of 1,048,576 bytes, so the upload is refused.
        Assert.Contains("sobrepasa el tamaño Permitido que es de 1MB", Subir("grande818.txt", 1100000))
    End Sub
End Class
