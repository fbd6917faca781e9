Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Posiciones de carga, dispensarios, tickets y tanques (claves 41 a 49 de la estacion 1).
Public Class BombasTests
    ''' <summary>
    ''' The dispenser list page, used by several tests below.
    ''' </summary>
    Private Const Lista As String = "/gasolinera/config_dispensarios/listar_dispensarios.aspx"

    ' Folder de los archivos de control volumetrico que build/start.sh da al sitio.
    Private Shared ReadOnly Folder As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "run", "controlvolumetrico", "0001"))

    ' Deja la estacion 1 con la impresora 41, el dispensario 41 y su posicion 41 (Magna manguera 1, Premium manguera 2).
    Private Shared Sub Preparar(ByVal EstadoActual As Integer)
        ' Pending prints are removed first, because their subquery finds them through TMovs and
        ' would match nothing once the movements are gone.
        Ejecutar("Delete TImpresionesPend Where NumEs = 1 and NumMov in (Select NumMov From TMovs Where NumEs = 1 and NumPosCarga between 41 and 49)")
        For Each T As String In {"TMovs", "TPosCarga"}
            Ejecutar("Delete " & T & " Where NumEs = 1 and NumPosCarga between 41 and 49")
        Next
        Ejecutar("Delete TDispensarios Where NumEs = 1 and NumDispensario between 41 and 49")
        Ejecutar("Delete TBitacoraGarretec Where NumEs = 1 and (NumPosCarga between 41 and 49 or NumDispensario between 41 and 49)")
        ' Printers 41 and 42 are deleted and inserted again on each run, so the inserts below
        ' never meet a duplicate key.
        Ejecutar("Delete TImpresoras Where NumEs = 1 and NumImpresora in (41, 42)")
        Ejecutar("Insert TImpresoras (NumEs, NumImpresora, Descripcion) Values (1, 41, 'Impresora 41')")
        Ejecutar("Insert TImpresoras (NumEs, NumImpresora, Descripcion) Values (1, 42, 'Impresora 42')")
        Ejecutar("Insert TDispensarios (NumEs, NumDispensario, Descripcion, MAC) Values (1, 41, 'Dispensario 41', '00:11:22:33:44:41')")
        ' Position 41 sits on side 1 of dispenser 41 with products 1, 2, 3 on hoses 1, 2, 0 and
        ' printer 41. EstadoActual fills @p0. The tests pass 1, and 7 to show it dispatching.
        ' Volume 5.5 is what the dashboard test reads.
        Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario, NumLadoDisp, Producto1, Producto2, Producto3, NumManguera1, NumManguera2, NumManguera3, " &
                 "NumImpresora, TipoVenta, EstadoActual, Producto, Monto, Volumen) Values (1, 41, 'Posicion 41', 41, 1, 1, 2, 3, 1, 2, 0, 41, 1, @p0, 1, 123.45, 5.5)", EstadoActual)
    End Sub

    ' Nombre del control Control (o destino de __doPostBack) en el renglon del grid que contiene Clave.
    Private Shared Function EnRenglon(ByVal Html As String, ByVal Clave As String, ByVal Control As String) As String
        ' Splitting on "<tr" gives one chunk per table row. The first chunk whose cell text is
        ' exactly Clave wins.
        For Each Renglon As String In Regex.Split(Html, "<tr", RegexOptions.IgnoreCase)
            If Renglon.Contains(">" & Clave & "<") Then
                ' Control is a regex fragment, so callers can pass patterns. The name is taken
                ' from a name attribute or from a __doPostBack target, with the quote either
                ' HTML-encoded or raw. A failed match yields "".
                Return Regex.Match(Renglon, "(?:name=""|__doPostBack\(&#39;|__doPostBack\(')([^""&']*" & Control & ")").Groups(1).Value
            End If
        Next
        Return ""
    End Function

    Private Shared Function Leer(ByVal R As HttpResponseMessage) As String
        Return R.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function ArchivosNuevos(ByVal Concepto As String, ByVal Desde As DateTime) As List(Of String)
        If Not Directory.Exists(Folder) Then Return New List(Of String)
        ' Files whose name contains Concepto, in any subfolder, written from one second before
        ' Desde; all their lines are returned as one list.
        Return Directory.GetFiles(Folder, "*" & Concepto & "*", SearchOption.AllDirectories).Where(Function(F) File.GetLastWriteTime(F) >= Desde.AddSeconds(-1)).SelectMany(Function(F) File.ReadAllLines(F)).ToList()
    End Function

    <Fact>
    Public Sub CambiaElTipoDeVentaYLoAnotaEnLaBitacora()
        Preparar(1)
        Dim C = Cliente()
        Dim Pagina = "/gasolinera/modooperacion/listar_modo_venta.aspx"
        Dim Html = Leer(Entrar(C, Pagina))
        Dim Boton = EnRenglon(Html, "41", "BtnJarreos")
        Assert.NotEqual("", Boton)
        ' El script del boton pone el tipo en la forma que busca por su nombre (document.forma).
        Assert.Matches("<form name=""forma""", Html)
        ' The form is posted without running the page script, so the type value is read from the
        ' button's onclick and sent as CTipoVenta.
        Dim Tipo = Regex.Match(Html, "name=""" & Regex.Escape(Boton) & """[^>]*onclick=""document\.forma\.CTipoVenta\.value = &#39;(\d)&#39;").Groups(1).Value
        ' An image button counts as clicked when its name.x and name.y coordinates are posted.
        Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CTipoVenta", Tipo}, {Boton & ".x", "3"}, {Boton & ".y", "3"}})
        Assert.Equal(6, CInt(Consultar("Select TipoVenta From TPosCarga Where NumEs = 1 and NumPosCarga = 41").Rows(0)(0)))
        ' Exactly one log entry from the last five minutes, so an older run's entry does not
        ' count.
        Assert.Equal(1, Consultar("Select Folio From TBitacoraGarretec Where NumPosCarga = 41 and Descripcion = 'Cambio Tipo Venta Jarreo' and Fecha > DateAdd(minute, -5, GetDate())").Rows.Count)
    End Sub

    <Fact>
    Public Sub NoCambiaElTipoDeVentaMientrasDespacha()
        Preparar(7)
        Dim C = Cliente()
        Dim Pagina = "/gasolinera/modooperacion/listar_modo_venta.aspx"
        Dim Html = Leer(Entrar(C, Pagina))
        ' Estado 7 from Preparar shows the position as dispatching.
        Assert.Contains("Posicion 41 .:DESPACHANDO:.", Texto(Html))
        Dim Boton = EnRenglon(Html, "41", "BtnConsignacion")
        Dim Respuesta = Leer(Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CTipoVenta", "8"}, {Boton & ".x", "3"}, {Boton & ".y", "3"}}))
        Assert.Contains("no puede ser modificado", Respuesta)
        ' The type stays at the 1 that Preparar wrote.
        Assert.Equal(1, CInt(Consultar("Select TipoVenta From TPosCarga Where NumEs = 1 and NumPosCarga = 41").Rows(0)(0)))
    End Sub

    ''' <summary>
    ''' Resets the station, adds a sale of 10 at 225.5 for position 41, returns its number through
    ''' NumMov and returns the page listing all tickets.
    ''' </summary>
    Private Shared Function BuscarTicket(ByVal C As HttpClient, ByRef NumMov As Integer) As String
        Preparar(1)
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Monto, Fecha) Values (1, 41, 1, 2, 10, 225.5, GetDate())")
        ' The highest movement number of position 41 is taken as the sale just inserted.
        NumMov = CInt(Consultar("Select Max(NumMov) From TMovs Where NumEs = 1 and NumPosCarga = 41").Rows(0)(0))
        Dim Pagina = "/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx"
        Dim Html = Leer(Entrar(C, Pagina))
        Return Leer(Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"BtnTodas", "Todas"}}))
    End Function

    <Fact>
    Public Sub BuscaLosTicketsDelDiaYMuestraLaColaDeImpresion()
        Dim C = Cliente()
        Dim NumMov As Integer
        ' The queue of printer 42 is emptied before and after, so only the inserted row 4199 can
        ' appear for it.
        Ejecutar("Delete TImpresionesPend Where NumEs = 1 and NumImpresora = 42")
        Ejecutar("Insert TImpresionesPend (NumEs, NumMov, NumImpresora, Monto) Values (1, 4199, 42, 12)")
        Dim Html = BuscarTicket(C, NumMov)
        ' The sale's row shows its movement number followed by position 41.
        Assert.Matches("<td[^>]*>" & NumMov & "</td><td[^>]*>41</td>", Html)
        Assert.Matches(">4199</td><td[^>]*>42</td>", Html)
        Ejecutar("Delete TImpresionesPend Where NumEs = 1 and NumImpresora = 42")
    End Sub

    <Fact>
    Public Sub ReimprimeUnTicketEnLaImpresoraDeSuPosicion()
        Dim C = Cliente()
        Dim NumMov As Integer
        Dim Html = BuscarTicket(C, NumMov)
        ' "ctl00" matches the postback target in the ticket's row.
        Dim Imp = EnRenglon(Html, NumMov.ToString, "ctl00")
        ' The reprint link is a postback, so it is sent through __EVENTTARGET.
        Enviar(C, "/gasolinera/reimpresion_tickets/reimpresion_tickets.aspx", Html, New Dictionary(Of String, String) From {{"__EVENTTARGET", Imp}, {"__EVENTARGUMENT", ""}})
        Dim Cola = Consultar("Select NumImpresora, Monto From TImpresionesPend Where NumEs = 1 and NumMov = @p0", NumMov)
        ' The ticket is queued on printer 41, the printer Preparar gave position 41, with the
        ' sale's amount.
        Assert.Equal(41, CInt(Cola.Rows(0)("NumImpresora")))
        Assert.Equal(225.5D, CDec(Cola.Rows(0)("Monto")))
    End Sub

    <Fact>
    Public Sub ElTableroEncolaElUltimoTicketDeLaPosicion()
        Preparar(1)
        ' Inserted without a Fecha, unlike the sale in BuscarTicket.
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Monto) Values (1, 41, 1, 2, 4, 90)")
        Dim NumMov = CInt(Consultar("Select Max(NumMov) From TMovs Where NumEs = 1 and NumPosCarga = 41").Rows(0)(0))
        Dim C = Cliente()
        Dim Pagina = "/gasolinera/impresion_tickets/impresion_Tickets.aspx"
        ' The session is opened through another page, then the dashboard is fetched with it.
        Dim Html = Leer(Entrar(C, "/gasolinera/modooperacion/listar_modo_venta.aspx"))
        Html = C.GetStringAsync(Url & Pagina).Result
        Assert.Contains("document.forma.CNumPosCarga.value = 41;", Html)
        Dim Tras = Leer(Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CNumPosCarga", "41"}, {"BtnImprimir", "Imprimir"}}))
        Assert.Equal(41, CInt(Consultar("Select NumImpresora From TImpresionesPend Where NumEs = 1 and NumMov = @p0", NumMov).Rows(0)(0)))
        ' Tras el clic cada posicion se dibuja una sola vez
        Assert.Single(Regex.Matches(Tras, "CNumPosCarga.value = 41;"))
        ' El mismo ticket otra vez: la cola no lo acepta
        Assert.Contains("Esta Venta ya se Encuentra en la Cola de Impresion", Leer(Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CNumPosCarga", "41"}, {"BtnImprimir", "Imprimir"}})))
        ' The refused request added no second queue row.
        Assert.Equal(1, Consultar("Select NumImpresora From TImpresionesPend Where NumEs = 1 and NumMov = @p0", NumMov).Rows.Count)
        ' El tablero de estado muestra la posicion y su estado.
        Assert.Contains("Posicion 41 Esperando", Texto(C.GetStringAsync(Url & "/dispensarios/estado_dispensarios.aspx").Result))
    End Sub

    <Fact>
    Public Sub ElTableroMuestraElVolumenConDosDecimales()
        Preparar(1)
        Dim C = Cliente()
        Dim Html = Leer(Entrar(C, "/gasolinera/impresion_tickets/impresion_Tickets.aspx"))
        ' Las cifras del volumen (5.5) de la posicion 41
        Dim Posicion = Html.Substring(Html.IndexOf("CNumPosCarga.value = 41;"))
        Posicion = Posicion.Substring(Posicion.IndexOf(">Volumen<"), Posicion.IndexOf("Posicion 41") - Posicion.IndexOf(">Volumen<"))
        ' The volume digits are images. 5.5 from Preparar shows as three blanks, 5, Punto, 5, 0,
        ' that is "5.50" right-aligned in six places.
        Assert.Equal("BlancoBlancoBlanco5Punto50", String.Join("", Regex.Matches(Posicion, "numeros/(\w+)\.jpg").Cast(Of Match).Select(Function(M) M.Groups(1).Value)))
    End Sub

    <Fact>
    Public Sub ElTableroAvisaQueLaEstacionNoTieneImpresoras()
        ' Station 1049 is rebuilt with no printers; several statements run in one batch.
        Ejecutar("Delete TImpresoras Where NumEs = 1049 Delete TPosCarga Where NumEs = 1049 Delete TEstaciones Where NumEs = 1049")
        Ejecutar("Insert TEstaciones (NumEs, RazonSocial, Siglas, RFC, ClavePemex) Values (1049, 'Estacion 49', 'E49', 'SGA010101AB1', 'E00049')")
        Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, Producto) Values (1049, 49, 'Posicion 49', 1)")
        Dim C = Cliente()
        IniciarSesion(C, NumEs:="1049")
        Dim Pagina = "/gasolinera/impresion_tickets/impresion_Tickets.aspx"
        Dim Html = C.GetStringAsync(Url & Pagina).Result
        Assert.Contains("document.forma.CNumPosCarga.value = 49;", Html)
        ' Imprimir en otra impresora que la de la venta
        Dim R = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CNumPosCarga", "49"}, {"ChkMismaImpresora", Nothing}, {"BtnImprimir", "Imprimir"}})
        ' Cleanup runs before the assertion, so a failing assert does not leave station 1049
        ' behind.
        Ejecutar("Delete TPosCarga Where NumEs = 1049 Delete TEstaciones Where NumEs = 1049")
        Assert.Contains("No hay Impresoras para la Estacion de Servicio", Leer(R))
    End Sub

    <Fact>
    Public Sub ModificaUnDispensario()
        Preparar(1)
        Dim C = Cliente()
        Dim Pagina = "/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=41&NumEs=1"
        Dim Html = Leer(Entrar(C, Pagina))
        Assert.Contains("value=""Dispensario 41""", Html)
        Dim R = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CDescripcion", "Isla 41"}, {"CDireccionIP", "10.0.0.41"}, {"CTipoDisp", "2"}, {"BtnAceptar", "Aceptar"}})
        ' A redirect (302) means the dispenser was saved.
        Assert.Equal(HttpStatusCode.Found, R.StatusCode)
        Dim D = Consultar("Select Descripcion, DireccionIP, TipoDisp From TDispensarios Where NumEs = 1 and NumDispensario = 41").Rows(0)
        Assert.Equal({"Isla 41", "10.0.0.41", "2"}, {CStr(D(0)), CStr(D(1)), CStr(D(2))})
        Assert.Equal(1, Consultar("Select Folio From TBitacoraGarretec Where NumDispensario = 41 and Descripcion = 'Modif de Dispensario' and Fecha > DateAdd(minute, -5, GetDate())").Rows.Count)
    End Sub

    Private Const Dispensario As String = "/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=41&NumEs=1"

    ' Nombre del boton con el texto dado en el renglon del grid que contiene Clave ("" si no esta).
    Private Shared Function Boton(ByVal Html As String, ByVal Clave As String, ByVal Texto As String) As String
        ' The pattern matches a name of ctl plus digits followed by `" value="Texto`; splitting on
        ' the quote keeps the name: `ctl05" value="Eliminar` gives "ctl05". It gives "" when the
        ' row has no such button.
        Return EnRenglon(Html, Clave, "ctl[0-9]+"" value=""" & Texto).Split(""""c)(0)
    End Function

    ' Pulsa Eliminar en el renglon de Clave y contesta Si a la confirmacion (MsgBox) de la baja de Llave.
    Private Shared Function Eliminar(ByVal C As HttpClient, ByVal Pagina As String, ByVal Clave As String, ByVal Llave As String) As HttpResponseMessage
        Dim Html = Leer(Entrar(C, Pagina))
        ' The first post presses Eliminar, and the page answers with the confirmation.
        Html = Leer(Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{Boton(Html, Clave, "Eliminar"), "Eliminar"}}))
        Assert.Contains("Esta seguro que desea eliminar", Html)
        ' The second post answers Yes: it raises a postback on the control "Mensaje" with "Y:" and
        ' the key, the argument the MsgBox yes button sends.
        Return Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "Mensaje"}, {"__EVENTARGUMENT", "Y:" & Llave}})
    End Function

    Private Shared Function Bitacora(ByVal Descripcion As String) As Integer
        ' Descripcion is a Like pattern; only entries from the last five minutes for dispensers 41
        ' to 49 of station 1 count.
        Return Consultar("Select Folio From TBitacoraGarretec Where NumEs = 1 and NumDispensario between 41 and 49 and Descripcion Like @p0 and Fecha > DateAdd(minute, -5, GetDate())", Descripcion).Rows.Count
    End Function

    <Fact>
    Public Sub ModificaUnaPosicionYLoAnotaEnLaBitacora()
        Preparar(1)
        ' Totalizador 4100.4 for product 1 is what the log later shows as tot1; the Like pattern
        ' %4100 accepts either decimal format.
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Monto, Totalizador) Values (1, 41, 1, 2, 4, 90, 4100.4)")
        Dim C = Cliente()
        Dim Html = Leer(Entrar(C, Dispensario))
        ' The redirect location starts with "/garretec" (9 characters); cutting it off leaves a
        ' path relative to Url.
        Dim Pagina = Enviar(C, Dispensario, Html, New Dictionary(Of String, String) From {{Boton(Html, "Posicion 41", "Editar"), "Editar"}}).Headers.Location.OriginalString.Substring(9)
        Html = C.GetStringAsync(Url & Pagina).Result
        Assert.Contains("value=""Posicion 41""", Html)
        ' La manguera vacia se guarda como 0; sin movimientos del producto el totalizador es 0.0.
        Dim R = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CNumPosCarga", "43"}, {"CDescripcion", "Posicion 43"}, {"CNumManguera1", "5"}, {"CNumManguera3", ""}, {"BtnAceptar", "Aceptar"}})
        Assert.Equal("/garretec" & Dispensario, R.Headers.Location.OriginalString)
        Dim P = Consultar("Select Descripcion, NumManguera1, NumManguera3 From TPosCarga Where NumEs = 1 and NumPosCarga = 43").Rows(0)
        Assert.Equal({"Posicion 43", "5", "0"}, {CStr(P(0)), CStr(P(1)), CStr(P(2))})
        ' Only product 1 has movements, so tot2 and tot3 are 0.0. Each hose is listed with its
        ' number and product code.
        Assert.Equal(1, Bitacora("Modif Disp41 Man1 5 Prod1 32011 O tot1 %4100 Man2 2 Prod2 32012 O tot2 0.0 Man3 0 Prod3 34006 O tot3 0.0"))
    End Sub

    <Fact>
    Public Sub EliminaUnaPosicionYUnDispensarioConConfirmacion()
        Preparar(1)
        ' A FechaMov two months back makes the position deletable.
        Ejecutar("Update TPosCarga Set FechaMov = DateAdd(month, -2, GetDate()) Where NumEs = 1 and NumPosCarga = 41")
        Dim C = Cliente()
        ' The position goes first, because a dispenser that still has positions offers no Eliminar
        ' button.
        Assert.Equal("/garretec" & Dispensario, Eliminar(C, Dispensario, "Posicion 41", "41").Headers.Location.OriginalString)
        Assert.Equal(0, Consultar("Select NumPosCarga From TPosCarga Where NumEs = 1 and NumPosCarga = 41").Rows.Count)
        Assert.Equal(1, Bitacora("Baja de Pos Carga"))
        Dim Html = Leer(Eliminar(C, Lista, "Dispensario 41", "41"))
        Assert.DoesNotContain(">Dispensario 41<", Html)
        Assert.Equal(0, Consultar("Select NumDispensario From TDispensarios Where NumEs = 1 and NumDispensario = 41").Rows.Count)
        Assert.Equal(1, Bitacora("Baja de Dispensario"))
    End Sub

    ' El dispensario 41 y su posicion tambien en la estacion 2, con la impresora 42 de esa estacion:
    ' cada renglon de la lista muestra la impresora de su estacion.
    <Fact>
    Public Sub LaListaDeDispensariosMuestraLaImpresoraDeSuEstacion()
        Preparar(1)
        ' One batch string serves both the setup and the Finally cleanup.
        Dim Estacion2 = "Delete TPosCarga Where NumEs = 2 and NumPosCarga = 41 Delete TDispensarios Where NumEs = 2 and NumDispensario = 41 Delete TImpresoras Where NumEs = 2 and NumImpresora in (41, 42)"
        Ejecutar(Estacion2)
        Try
            Ejecutar("Insert TImpresoras (NumEs, NumImpresora, Descripcion) Values (2, 41, 'Impresora 41 E2'), (2, 42, 'Impresora 42 E2')")
            Ejecutar("Insert TDispensarios (NumEs, NumDispensario, Descripcion) Values (2, 41, 'Dispensario 41 E2')")
            Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario, NumImpresora) Values (2, 41, 'Posicion 41 E2', 41, 42)")
            Dim Renglones = Regex.Split(Leer(Entrar(Cliente(), Lista)), "<tr", RegexOptions.IgnoreCase)
            ' ">Dispensario 41<" does not match the row of "Dispensario 41 E2", so each assertion
            ' checks its own station's row.
            Assert.Contains(">Impresora 41<", Renglones.First(Function(R) R.Contains(">Dispensario 41<")))
            Assert.Contains(">Impresora 42 E2<", Renglones.First(Function(R) R.Contains(">Dispensario 41 E2<")))
        Finally
            Ejecutar(Estacion2)
        End Try
    End Sub

    <Fact>
    Public Sub OcultaLasBajasQueNoProcedenYLlevaLosErroresASuPagina()
        Preparar(1)
        Ejecutar("Insert TDispensarios (NumEs, NumDispensario, Descripcion) Values (1, 43, 'Dispensario 43')")
        ' Position 44 on dispenser 41 last moved 32 days ago, so it can be deleted; dispenser 43
        ' has no positions, so it can be deleted too.
        Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario, NumImpresora, FechaMov) Values (1, 44, 'Posicion 44', 41, 41, DateAdd(day, -32, GetDate()))")
        Dim C = Cliente()
        ' Un dispensario con posiciones no se puede eliminar; una posicion que movio en el ultimo mes tampoco.
        Dim Html = Leer(Entrar(C, Lista))
        Assert.Equal("", Boton(Html, "Dispensario 41", "Eliminar"))
        Assert.NotEqual("", Boton(Html, "Dispensario 43", "Eliminar"))
        Html = C.GetStringAsync(Url & Dispensario).Result
        Assert.Equal("", Boton(Html, "Posicion 41", "Eliminar"))
        Assert.NotEqual("", Boton(Html, "Posicion 44", "Eliminar"))
        ' Un dispensario o una posicion que no existen, y un numero de posicion ya ocupado, van a la pagina de error.
        Dim Errores = "/garretec/comunes/error.aspx?back=-1&err=-1&"
        ' Dispenser 449 does not exist, so the page redirects to the error page.
        Assert.StartsWith(Errores, C.GetAsync(Url & "/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=449&NumEs=1").Result.Headers.Location.OriginalString)
        Dim Pagina = "/gasolinera/config_dispensarios/poscarga.aspx?NumEs=1&NumDispensario=41&NumPosCarga="
        Assert.StartsWith(Errores, C.GetAsync(Url & Pagina & "449").Result.Headers.Location.OriginalString)
        Html = C.GetStringAsync(Url & Pagina & "44").Result
        ' Renumbering 44 to 41, which is already taken, must fail.
        Dim R = Enviar(C, Pagina & "44", Html, New Dictionary(Of String, String) From {{"CNumPosCarga", "41"}, {"CDescripcion", "Posicion 41b"}, {"BtnAceptar", "Aceptar"}})
        Assert.StartsWith(Errores, R.Headers.Location.OriginalString)
        ' Position 44 is unchanged, and the log below shows no change either.
        Assert.Equal(1, Consultar("Select NumPosCarga From TPosCarga Where NumEs = 1 and Descripcion = 'Posicion 44'").Rows.Count)
        Assert.Equal(0, Bitacora("Modif Disp41 %"))
    End Sub

    <Fact>
    Public Sub SinLaEstacionGuardarUnaPosicionVaALaPaginaDeError()
        ' La posicion 48 del dispensario 48 de la estacion 1048, que no esta en TEstaciones.
        Dim Estacion = "Delete TPosCarga Where NumEs = 1048 Delete TEstaciones Where NumEs = 1048"
        ' The same batch cleans station 1048 before and after the test.
        Ejecutar(Estacion)
        Try
            Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario) Values (1048, 48, 'Posicion 48', 48)")
            Dim C = Cliente()
            Dim Errores = "/garretec/comunes/error.aspx?back=-1&err=-1&"
            Dim Pagina = "/gasolinera/config_dispensarios/alta_poscarga.aspx?NumDispensario=48&NumEs=1048"
            ' Adding a position in a station that has no TEstaciones row goes to the error page.
            Dim R = Enviar(C, Pagina, Leer(Entrar(C, Pagina)), New Dictionary(Of String, String) From {{"CNumPosCarga", "49"}, {"CNumLadoDisp", "1"}, {"CDescripcion", "Posicion 49"}, {"BtnAceptar", "Aceptar"}})
            Assert.StartsWith(Errores, R.Headers.Location.OriginalString)
            Pagina = "/gasolinera/config_dispensarios/poscarga.aspx?NumEs=1048&NumDispensario=48&NumPosCarga=48"
            R = Enviar(C, Pagina, C.GetStringAsync(Url & Pagina).Result, New Dictionary(Of String, String) From {{"CDescripcion", "Posicion 48b"}, {"BtnAceptar", "Aceptar"}})
            Assert.StartsWith(Errores, R.Headers.Location.OriginalString)
            ' Neither failed save added a row or renamed position 48.
            Assert.Equal(0, Consultar("Select NumPosCarga From TPosCarga Where NumEs = 1048 and Descripcion <> 'Posicion 48'").Rows.Count)
        Finally
            Ejecutar(Estacion)
        End Try
    End Sub

    <Fact>
    Public Sub DaDeAltaUnaPosicionYEscribeSusArchivosDIS()
        Preparar(1)
        ' Taken before the request, so ArchivosNuevos also finds the files that this request
        ' writes.
        Dim Inicio = Now
        Dim C = Cliente()
        Dim Pagina = "/gasolinera/config_dispensarios/alta_poscarga.aspx?NumDispensario=41&NumEs=1"
        Dim Html = Leer(Entrar(C, Pagina))
        Dim R = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CNumPosCarga", "42"}, {"CNumLadoDisp", "2"}, {"CDescripcion", "Posicion 42"},
            {"CProducto1", "3"}, {"CNumManguera1", "1"}, {"CProducto2", "2"}, {"CNumManguera2", "2"}, {"CProducto3", "1"}, {"CNumManguera3", "0"},
            {"CNumImpresora", "42"}, {"CPumpNumberEnabler", "0"}, {"BtnAceptar", "Aceptar"}})
        Assert.Equal("/garretec/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=41&NumEs=1", R.Headers.Location.OriginalString)
        Dim P = Consultar("Select Producto1, NumManguera1, NumImpresora, NumLadoDisp From TPosCarga Where NumEs = 1 and NumPosCarga = 42").Rows(0)
        Assert.Equal({3, 1, 42, 2}, {CInt(P(0)), CInt(P(1)), CInt(P(2)), CInt(P(3))})
        ' The Like prefix checks hose 1 with product 3's code.
        Assert.Equal(1, Consultar("Select Folio From TBitacoraGarretec Where NumPosCarga = 42 and Descripcion Like 'Alta Dis41 Man1 1 Prod1 34006%'").Rows.Count)
        Dim Lineas = ArchivosNuevos("DIS", Inicio)
        ' One DIS line per hose: station data, dispenser 41, hose number and product code,
        ' separated by pipes.
        Assert.Contains("SGA010101AB1|E00001|41|1|34006|", Lineas)
        Assert.Contains("SGA010101AB1|E00001|41|2|32012|", Lineas)
        ' La pagina del dispensario lista la posicion nueva.
        Assert.Contains("Posicion 42", Texto(C.GetStringAsync(Url & "/gasolinera/config_dispensarios/dispensario.aspx?NumDispensario=41&NumEs=1").Result))
    End Sub

    <Fact>
    Public Sub GeneraLosArchivosDISDelDispensarioYElTQSDelTanque()
        Preparar(1)
        Ejecutar("Delete TTanques Where NumEs = 1 and NumTanque = 41")
        ' Capacity 40000, bottom volume 500 and minimum 2000 feed the TQS line checked at the end.
        Ejecutar("Insert TTanques (NumEs, NumTanque, Descripcion, Producto, Capacidad, VolumenFondaje, VolumenMinimo) Values (1, 41, 'Tanque 41', 1, 40000, 500, 2000)")
        Dim Inicio = Now
        Dim C = Cliente()
        Dim Html = Leer(Entrar(C, Lista))
        ' Split on the quote keeps only the button's name from the match.
        Dim Generar = EnRenglon(Html, "41", "ctl0[0-9]+"" value=""Generar Archivos")
        Dim Respuesta = Leer(Enviar(C, Lista, Html, New Dictionary(Of String, String) From {{Generar.Split(""""c)(0), "Generar Archivos"}}))
        Assert.Contains("Archivos Generados", Respuesta)
        Dim Lineas = ArchivosNuevos("DIS", Inicio)
        Assert.Contains("SGA010101AB1|E00001|41|1|32011|", Lineas)
        Assert.Contains("SGA010101AB1|E00001|41|2|32012|", Lineas)

        Dim Tanques = "/tanques/admintanques/listar_tanques.aspx"
        Html = Leer(Entrar(C, Tanques))
        Generar = EnRenglon(Html, "41", "ctl0[0-9]+"" value=""Generar Archivo")
        Respuesta = Leer(Enviar(C, Tanques, Html, New Dictionary(Of String, String) From {{Generar.Split(""""c)(0), "Generar Archivo"}}))
        Assert.Contains("Archivo Generado", Respuesta)
        ' 38000.000 is 40000 minus the minimum of 2000, and 39500.000 is 40000 minus the bottom
        ' volume of 500.
        Assert.Contains("SGA010101AB1|E00001|41|32011|40000.000|38000.000|39500.000|500.000|2000.000|O|", ArchivosNuevos("TQS", Inicio))
    End Sub
End Class
