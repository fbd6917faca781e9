Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Facturacion: clientes, factura de mostrador, de tickets, series, formato, reimpresion,
' mantenimiento y reporte mensual, por el programa en marcha. Datos con prefijo 7 (series 7001,
' 7002, formato 7001, productos 7001-7003, empresas "F7 ...").
Public Class FacturacionTests
    ''' <summary>
    ''' Folder where the site writes printed invoices such as FF7A.txt, reached from the test
    ''' binaries through ..\www\garretec\temporales.
    ''' </summary>
    Private Shared ReadOnly Temporales As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "www", "garretec", "temporales")
    ''' <summary>
    ''' Shared, so the one-time part of Preparar runs once per test process, not once per test.
    ''' </summary>
    Private Shared Preparado As Boolean

    ' La estacion de trabajo de quien llama (REMOTE_HOST) con las dos series, el formato de factura y los productos.
    ' (las series, cada vez: la prueba de los catalogos sembrados le regresa las suyas).
    Private Shared Sub Preparar()
        ' T-SQL conditional insert: it keeps exactly one station-1 row for 'localhost' without
        ' duplicating it on later runs.
        Ejecutar("If Not Exists (Select * From TEstacionesTrabajo Where NombreMaquina = 'localhost' and NumEs = 1) " & _
                 "Insert TEstacionesTrabajo (NumEs, NombreMaquina, Descripcion) Values (1, 'localhost', 'Caja')")
        ' Runs on every call, before the Preparado check, because the seeded-catalog test points
        ' this row back at series 1 and 2.
        Ejecutar("Update TEstacionesTrabajo Set NumSerie1 = 7001, NumSerie2 = 7002 Where NombreMaquina = 'localhost'")
        If Preparado Then Return
        ' Positions are deleted before their format, then format 7001 is rebuilt from nothing.
        Ejecutar("Delete TPosFactura Where NumFormatoFactura = 7001 Delete TTFormatoFactura Where NumFormatoFactura = 7001 " & _
                 "Insert TTFormatoFactura (NumFormatoFactura, NumEs, Descripcion, NumArtFact, TamañoFact, IVADesglosado) Values (7001, 1, 'F7 Carta', 10, 30, 0)")
        ' Razon social 1, RFC 2, Fecha 6, Cantidad 7, Descripcion 8, Importe 10, Total 13, Folio 15
        For Each P As Integer() In {New Integer() {1, 2, 5, 40, 1}, New Integer() {2, 3, 5, 15, 1}, New Integer() {6, 2, 60, 10, 1}, _
                                    New Integer() {7, 8, 1, 8, 2}, New Integer() {8, 8, 10, 30, 1}, New Integer() {10, 8, 41, 12, 2}, _
                                    New Integer() {13, 20, 41, 12, 2}, New Integer() {15, 1, 60, 10, 1}}
            Ejecutar("Insert TPosFactura (NumFormatoFactura, NumElementoFact, Renglon, Columna, Tamaño, Alineacion) Values (7001, @p0, @p1, @p2, @p3, @p4)", P(0), P(1), P(2), P(3), P(4))
        Next
        ' Invoices and articles of both series are cleared before the series rows, and folios
        ' restart at 100 for 7001 and 500 for 7002.
        Ejecutar("Delete TFacturas Where NumSerie In (7001, 7002) Delete TArticulosFactura Where NumSerie In (7001, 7002) Delete TSeriesFact Where NumSerie In (7001, 7002) " & _
                 "Insert TSeriesFact (NumSerie, NumEs, Descripcion, NumFacturaSerie, NumFormatoFactura) Values (7001, 1, 'F7A', 100, 7001) " & _
                 "Insert TSeriesFact (NumSerie, NumEs, Descripcion, NumFacturaSerie, NumFormatoFactura) Values (7002, 1, 'F7B', 500, 7001)")
        ' Product 7002 starts with 5 units: the counter invoice leaves 3, and 99 exceeds them.
        ' Product 7003 costs 50, so an amount of 75 is not a whole number of vouchers.
        Ejecutar("Delete TProductos Where Producto In (7001, 7002, 7003) " & _
                 "Insert TProductos (Producto, Codigo, Descripcion, Precio, PrecioFact, IEPS, Disponibles, Tipo) Values (7001, 'M7', 'F7 Magna', 20, 20, 0, 0, 1) " & _
                 "Insert TProductos (Producto, Codigo, Descripcion, Precio, PrecioFact, IEPS, Disponibles, Tipo) Values (7002, 'A7', 'F7 Aceite', 100, 100, 0, 5, 0) " & _
                 "Insert TProductos (Producto, Codigo, Descripcion, Precio, PrecioFact, IEPS, Disponibles, Tipo, FolioVales) Values (7003, 'V7', 'F7 Vale', 50, 50, 0, 100, 2, 1000)")
        ' Set only after every statement succeeded, so a failure lets the next test repeat the
        ' setup.
        Preparado = True
    End Sub

    Private Shared Function Empresa(ByVal Nombre As String, ByVal TipoEmpresa As Integer) As Integer
        ' Each call inserts a new company. Siglas are the first 10 non-blank characters of the
        ' name, and the RFC comes from the name's hash code in hex.
        Ejecutar("Insert TEmpresas (RazonSocial, Siglas, RFC, Direccion, Colonia, Ciudad, Estado, TipoEmpresa, EstadoOper) Values (@p0, @p1, @p2, 'Calle 7', 'Centro', 'Zapopan', 14, @p3, 1)", _
                 Nombre, Left(Nombre.Replace(" ", ""), 10), "RFC" & Nombre.GetHashCode().ToString("X"), TipoEmpresa)
        ' Max picks the row just inserted, even when earlier runs left companies with the same
        ' name.
        Return CInt(Consultar("Select Max(NumEmpresa) From TEmpresas Where RazonSocial = @p0", Nombre).Rows(0)(0))
    End Function

    ' --- Formularios de Web Forms: campos del HTML, post-back de un boton o de una liga ---
    ' Nombre (name) del control cuyo id termina en Id.
    Private Shared Function NombreDe(ByVal Html As String, ByVal Id As String) As String
        ' Matches a name ending in "$" plus Id, as for controls inside a naming container, or a
        ' name equal to Id. Returns "" when neither is found. Id goes into the pattern unescaped.
        Return Regex.Match(Html, "name=""([^""]*\$" & Id & "|" & Id & ")""").Groups(1).Value
    End Function

    ' Manda el formulario de Html a la pagina con los cambios; Boton es el name del boton o "" .
    Private Shared Function Enviar(ByVal C As HttpClient, ByVal Pagina As String, ByVal Html As String, ByVal Cambios As Dictionary(Of String, String), Optional ByVal Boton As String = "", Optional ByVal Liga As String = "") As HttpResponseMessage
        ' A copy is filled so the caller's dictionary is left unchanged.
        Dim D As New Dictionary(Of String, String)(Cambios)
        ' WebForms raises a button's click when the button's name is in the form data; the value
        ' "x" is never read.
        If Boton <> "" Then D(Boton) = "x"
        ' A link postback names its control in __EVENTTARGET, with an empty __EVENTARGUMENT.
        If Liga <> "" Then D("__EVENTTARGET") = Liga : D("__EVENTARGUMENT") = ""
        Return Sitio.Enviar(C, Pagina, Html, D)
    End Function

    ' Sigue las redirecciones y regresa el HTML final.
    Private Shared Function Seguir(ByVal C As HttpClient, ByVal R As HttpResponseMessage) As String
        ' Follows at most five 302 responses. Any other status, 301 and 303 included, stops the
        ' loop and its body is returned.
        For i As Integer = 1 To 5
            If CInt(R.StatusCode) <> 302 Then Exit For
            ' Location may be relative, so it is resolved against Url plus a trailing slash.
            R = C.GetAsync(New Uri(New Uri(Url & "/"), R.Headers.Location)).Result
        Next
        Return R.Content.ReadAsStringAsync().Result
    End Function

    Private Shared Function Ubicacion(ByVal R As HttpResponseMessage) As String
        ' Returns "" when there is no redirect, so Contains asserts fail instead of throwing on
        ' Nothing.
        Return If(R.Headers.Location Is Nothing, "", R.Headers.Location.ToString())
    End Function

    ' Entra a la pagina y elige la serie (7001) en selecciona_serie, que tambien lista Otra; regresa el HTML de la pagina.
    Private Shared Function EntrarConSerie(ByVal C As HttpClient, ByVal Pagina As String, Optional ByVal Serie As String = "7001", Optional ByVal Otra As String = "F7B") As String
        Dim R As HttpResponseMessage = Entrar(C, Pagina)
        ' Entering a billing page first passes through the series list, which Seguir follows to
        ' the end.
        Dim Html As String = Seguir(C, R)
        ' Checks that the other series of the station is listed too.
        Assert.Contains(Otra, Html)
        ' Takes the postback target from the row whose cell holds Serie. Singleline lets .*? cross
        ' lines, and the quote may come as ' or as &#39;.
        Dim Liga As String = Regex.Match(Html, "<td>" & Serie & "</td>.*?__doPostBack\((?:'|&#39;)([^'&]+)", RegexOptions.Singleline).Groups(1).Value
        ' Posting that link selects the series, and the redirect is followed back to the page that
        ' was asked for.
        Return Seguir(C, Enviar(C, "/facturacion/selecciona_serie.aspx", Html, New Dictionary(Of String, String), Liga:=Liga))
    End Function

    ' Agrega un renglon a la factura de mostrador.
    Private Shared Function Agregar(ByVal C As HttpClient, ByVal Pagina As String, ByVal Html As String, ByVal Producto As String, ByVal Cantidad As String) As String
        Dim Lista As String = NombreDe(Html, "CProducto")
        ' Options of the product list have values of the form digits#code, and the one ending in
        ' the product code is chosen.
        Dim Valor As String = Regex.Match(Html, "value=""(\d+#" & Producto & ")""").Groups(1).Value
        ' The body of the post response is returned without following redirects, so an error
        ' redirect yields no page.
        Return Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{Lista, Valor}, {NombreDe(Html, "CCantidad"), Cantidad}}, NombreDe(Html, "BtnAgregar")).Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub FacturaDeMostradorDeContadoGrabaFacturaArticulosMovimientosYArchivo()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Contado SA", 3)
        ' The folio is read before invoicing: the invoice must take this number, and the series
        ' must move to Folio + 1.
        Dim Folio As Integer = CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7001").Rows(0)(0))
        Dim C As HttpClient = Cliente()
        Dim Pagina As String = "/facturacion/factura_rapida.aspx?NumEmpresa=" & NumEmpresa
        Dim Html As String = EntrarConSerie(C, Pagina)
        Assert.Contains("F7 Contado SA", Html)
        ' For Magna the quantity is money: 200 at price 20. Two Aceite at 100 add 200, giving the
        ' total of 400.
        Html = Agregar(C, Pagina, Html, "M7", "200")
        Html = Agregar(C, Pagina, Html, "A7", "2")
        Assert.Contains("F7 Aceite", Html)
        Dim R As HttpResponseMessage = Enviar(C, Pagina, Html, New Dictionary(Of String, String), NombreDe(Html, "BtnRealizarFactura"))
        ' Success redirects to the company list, and the Location is unescaped before the search.
        Assert.Contains("listar_empresas_factura.aspx", Uri.UnescapeDataString(Ubicacion(R)))

        Dim F As DataTable = Consultar("Select Monto, MontoPagado, TipoFactura, Cancelada From TFacturas Where NumFactura = @p0 and NumSerie = 7001 and NumEmpresa = @p1", Folio, NumEmpresa)
        Assert.Equal(1, F.Rows.Count)
        Assert.Equal(400D, CDec(F.Rows(0)("Monto")))
        Assert.Equal(3, CInt(F.Rows(0)("TipoFactura")))
        Assert.Equal(2, Consultar("Select * From TArticulosFactura Where NumFactura = @p0 and NumSerie = 7001", Folio).Rows.Count)
        ' One sale movement is written for each invoice article.
        Assert.Equal(2, Consultar("Select * From TMovs Where NumFactura = @p0 and NumSerie = 7001 and NumEmpresa = @p1 and TipoMov = 2", Folio, NumEmpresa).Rows.Count)
        ' 5 units on hand minus the 2 sold.
        Assert.Equal(3.0, CDbl(Consultar("Select Disponibles From TProductos Where Producto = 7002").Rows(0)(0)))
        Assert.Equal(Folio + 1, CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7001").Rows(0)(0)))
        ' The print file is named F plus the series description, so series F7A writes FF7A.txt.
        Dim Impreso As String = File.ReadAllText(Path.Combine(Temporales, "FF7A.txt"))
        Assert.Contains("F7 Contado SA", Impreso)
        Assert.Contains("F7A" & Folio, Impreso)
        Assert.Matches("F7 Aceite\s+200\.00", Impreso)
    End Sub

    <Fact>
    Public Sub ReglasDeLaFacturaDeMostrador()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Sin Credito SA", 3)
        Dim C As HttpClient = Cliente()
        Dim Pagina As String = "/facturacion/factura_rapida.aspx?NumEmpresa=" & NumEmpresa
        Dim Html As String = EntrarConSerie(C, Pagina)
        ' Vales: el monto debe dar vales enteros (50 cada uno)
        Dim Html2 As String = Agregar(C, Pagina, Html, "V7", "75")
        Assert.Contains("Cantidad incorrecta de vales", Html2)
        ' Piezas: no mas de las que hay
        Dim R As HttpResponseMessage = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{NombreDe(Html, "CProducto"), Regex.Match(Html, "value=""(\d+#A7)""").Groups(1).Value}, {NombreDe(Html, "CCantidad"), "99"}}, NombreDe(Html, "BtnAgregar"))
        Assert.Contains("err=913", Ubicacion(R))
        ' Credito: solo a empresas de credito
        Html = Agregar(C, Pagina, Html, "M7", "100")
        ' Paying 50 of a 100 invoice leaves a balance, and type 3 companies get the credit message
        ' instead.
        Html2 = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{NombreDe(Html, "CMonto"), "50"}}, NombreDe(Html, "BtnRealizarFactura")).Content.ReadAsStringAsync().Result
        Assert.Contains("No puedes hacer una Factura de Credito", Html2)
        ' None of the refused steps saved an invoice for this company.
        Assert.Equal(0, Consultar("Select * From TFacturas Where NumEmpresa = @p0", NumEmpresa).Rows.Count)
    End Sub

    <Fact>
    Public Sub FacturaDeTicketsMarcaLosTickets()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Tickets SA", 3)
        ' Tickets start with NumEmpresa and NumFactura 0, that is, not invoiced.
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Precio, Monto, NumEmpresa, NumFactura) Values (1, 7, 7001, 2, 10, 20, 200, 0, 0)")
        Dim T1 As Integer = CInt(Consultar("Select Max(NumMov) From TMovs").Rows(0)(0))
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Precio, Monto, NumEmpresa, NumFactura) Values (1, 7, 7001, 2, 5, 20, 100, 0, 0)")
        Dim T2 As Integer = T1 + 1
        Dim Folio As Integer = CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7001").Rows(0)(0))
        Dim C As HttpClient = Cliente()
        Dim Pagina As String = "/facturacion/factura_tickets.aspx?NumEmpresa=" & NumEmpresa
        Dim Html As String = EntrarConSerie(C, Pagina)
        ' CFolios takes the ticket numbers separated by commas and loads both lines.
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{NombreDe(Html, "CFolios"), T1 & "," & T2}}, NombreDe(Html, "BtnFolios")).Content.ReadAsStringAsync().Result
        Assert.Contains("F7 Magna", Html)
        Dim R As HttpResponseMessage = Enviar(C, Pagina, Html, New Dictionary(Of String, String), NombreDe(Html, "BtnRealizarFactura"))
        Assert.Contains("listar_empresas_factura.aspx", Uri.UnescapeDataString(Ubicacion(R)))
        ' Both tickets are stamped with the new folio and series.
        Assert.Equal(2, Consultar("Select * From TMovs Where NumMov In (@p0, @p1) and NumFactura = @p2 and NumSerie = 7001", T1, T2, Folio).Rows.Count)
        ' 200 + 100 = 300, and the two Magna tickets merge into one article line of 10 + 5 = 15
        ' litres.
        Assert.Equal(300D, CDec(Consultar("Select Monto From TFacturas Where NumFactura = @p0 and NumSerie = 7001", Folio).Rows(0)(0)))
        Assert.Equal(15.0, CDbl(Consultar("Select Volumen From TArticulosFactura Where NumFactura = @p0 and NumSerie = 7001", Folio).Rows(0)(0)))
    End Sub

    ' Dos cajas buscan los mismos tickets; la que factura despues no se los lleva a su factura.
    <Fact>
    Public Sub UnTicketYaFacturadoNoSeFacturaOtraVez()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Dos Cajas SA", 3)
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Volumen, Precio, Monto, NumEmpresa, NumFactura) Values (1, 7, 7001, 2, 10, 20, 200, 0, 0)")
        Dim T As Integer = CInt(Consultar("Select Max(NumMov) From TMovs").Rows(0)(0))
        Dim Pagina As String = "/facturacion/factura_tickets.aspx?NumEmpresa=" & NumEmpresa
        ' Two clients are two sessions, and each loads the same ticket before either one invoices.
        Dim Cajas As HttpClient() = {Cliente(), Cliente()}
        Dim Html(1) As String
        For i As Integer = 0 To 1
            Html(i) = EntrarConSerie(Cajas(i), Pagina)
            Html(i) = Enviar(Cajas(i), Pagina, Html(i), New Dictionary(Of String, String) From {{NombreDe(Html(i), "CFolios"), T.ToString}}, NombreDe(Html(i), "BtnFolios")).Content.ReadAsStringAsync().Result
            Assert.Contains("F7 Magna", Html(i))
        Next
        ' The folio is read after both loads and before any invoice, so it is the one the first
        ' box must take.
        Dim Folio As Integer = CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7001").Rows(0)(0))
        Assert.Contains("listar_empresas_factura.aspx", Ubicacion(Enviar(Cajas(0), Pagina, Html(0), New Dictionary(Of String, String), NombreDe(Html(0), "BtnRealizarFactura"))))
        ' The second box, holding a ticket that is already invoiced, is sent to the error page.
        Assert.Contains("error.aspx", Ubicacion(Enviar(Cajas(1), Pagina, Html(1), New Dictionary(Of String, String), NombreDe(Html(1), "BtnRealizarFactura"))))
        ' The ticket keeps the first box's folio, and no invoice Folio + 1 exists.
        Assert.Equal(Folio, CInt(Consultar("Select NumFactura From TMovs Where NumMov = @p0", T).Rows(0)(0)))
        Assert.Equal(0, Consultar("Select * From TFacturas Where NumFactura = @p0 and NumSerie = 7001", Folio + 1).Rows.Count)
    End Sub

    ' La maquina de quien llama tambien es estacion de trabajo de la estacion 2 (series 1 y 2):
    ' se eligen las series de la estacion de la sesion.
    <Fact>
    Public Sub LaMaquinaEnOtraEstacionNoCambiaLasSeriesAElegir()
        Preparar()
        ' A second station row for the same machine points at the seeded series 1 and 2; the list
        ' must keep showing station 1's F7B and not B.
        Ejecutar("Delete TEstacionesTrabajo Where NombreMaquina = 'localhost' and NumEs = 2 " & _
                 "Insert TEstacionesTrabajo (NumEs, NombreMaquina, Descripcion, NumSerie1, NumSerie2) Values (2, 'localhost', 'Caja E2', 1, 2)")
        Try
            Dim C As HttpClient = Cliente()
            Dim Html As String = Seguir(C, Entrar(C, "/facturacion/listar_empresas_mantenimiento_facturas.aspx"))
            Assert.Contains("F7B", Html)
            Assert.DoesNotContain("<td>B</td>", Html)
        Finally
            ' Runs even when an assert fails, so later tests see only the station-1 row for
            ' 'localhost'.
            Ejecutar("Delete TEstacionesTrabajo Where NombreMaquina = 'localhost' and NumEs = 2")
        End Try
    End Sub

    <Fact>
    Public Sub AltaDeEmpresaYListaDeEmpresas()
        Dim C As HttpClient = Cliente()
        Dim Html As String = Seguir(C, Entrar(C, "/facturacion/alta_empresa_facturacion.aspx?Opcion=0"))
        Dim Cambios As New Dictionary(Of String, String) From {{"CRazonSocial", "F7 Nueva Alta"}, {"CDireccion", "Calle 7"}, {"CCiudad", "Tepic"}, {"CColonia", "Centro"}, _
            {"CEstado", "18"}, {"CCodigoPostal", "63000"}, {"CRFC", "FNA700101"}, {"CRFC2", "AB1"}, {"CTelefono", "311-000"}, {"CFax", "311-001"}}
        ' CRFC and CRFC2 are stored together in one RFC value with a space between them.
        Enviar(C, "/facturacion/alta_empresa_facturacion.aspx?Opcion=0", Html, Cambios, "BtnAceptar")
        Dim E As DataTable = Consultar("Select RFC, TipoEmpresa, Fax From TEmpresas Where RazonSocial = 'F7 Nueva Alta'")
        ' The value is trimmed before comparing, so padding in the column does not matter.
        Assert.Equal("FNA700101 AB1", E.Rows(0)("RFC").ToString().Trim())
        Assert.Equal(3, CInt(E.Rows(0)("TipoEmpresa")))
        ' La lista para facturar la encuentra y lleva a la factura de mostrador
        Html = Seguir(C, C.GetAsync(Url & "/facturacion/listar_empresas_factura.aspx?opcion=1").Result)
        Html = Enviar(C, "/facturacion/listar_empresas_factura.aspx?opcion=1", Html, New Dictionary(Of String, String) From {{"CBusqueda", "F7 Nueva"}}, "BtnBuscar").Content.ReadAsStringAsync().Result
        Assert.Contains("F7 Nueva Alta", Html)
    End Sub

    <Fact>
    Public Sub ElFormatoMueveElElementoEnElTextoImpreso()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Formato SA", 3)
        ' Invoice 7 exists in both series, so ImprimirFactura has data to lay out with format
        ' 7001.
        Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Monto, MontoPagado) Values (7, 7001, @p0, GetDate(), 116, 116) " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Monto, MontoPagado) Values (7, 7002, @p0, GetDate(), 116, 116)", NumEmpresa)
        Dim C As HttpClient = Cliente()
        Dim Html As String = Seguir(C, Entrar(C, "/facturacion/formato_factura.aspx?NumFormatoFactura=7001"))
        ' RFC (elemento 2) pasa del renglon 3 al 5, columna 9
        Dim Fila As String = Regex.Match(Html, "<td>2</td>.*?</tr>", RegexOptions.Singleline).Value
        Dim Cambios As New Dictionary(Of String, String) From {{NombreDe(Fila, "CRenglon"), "5"}, {NombreDe(Fila, "CColumna"), "9"}}
        ' (la vista previa FacturaPrevia.txt necesita el Scripting.FileSystemObject de los stand-ins)
        Enviar(C, "/facturacion/formato_factura.aspx?NumFormatoFactura=7001", Html, Cambios, NombreDe(Html, "BtnAceptar"))
        Assert.Equal(1, Consultar("Select * From TPosFactura Where NumFormatoFactura = 7001 and NumElementoFact = 2 and Renglon = 5 and Columna = 9").Rows.Count)
        Dim Lineas() As String = garretec.Facturas.ImprimirFactura(Conexion, 7, 7001, 16, Now, False, "", False, False).Split(New String() {vbCrLf}, StringSplitOptions.None)
        ' Row 5 is index 4 after splitting on CRLF, and column 9 means eight leading spaces.
        Assert.StartsWith("        RFC", Lineas(4))
        ' Row 3, index 2, no longer carries the RFC.
        Assert.DoesNotContain("RFC", Lineas(2))
        ' Un elemento encimado en otro no se imprime: Razon social al renglon 5, columna 10
        Ejecutar("Update TPosFactura Set Renglon = 5, Columna = 10 Where NumFormatoFactura = 7001 and NumElementoFact = 1")
        ' Razon social, 40 wide at row 5 column 10, lands on the RFC at row 5 column 9.
        ' ImprimirFactura returns an error naming the element instead of the text.
        Assert.Equal("Error:Razon social:", garretec.Facturas.ImprimirFactura(Conexion, 7, 7001, 16, Now, False, "", False, False))
        ' Restores the positions from Preparar, which will not run again in this process while
        ' other tests print with format 7001.
        Ejecutar("Update TPosFactura Set Renglon = 2, Columna = 5 Where NumFormatoFactura = 7001 and NumElementoFact = 1 " & _
                 "Update TPosFactura Set Renglon = 3, Columna = 5 Where NumFormatoFactura = 7001 and NumElementoFact = 2")
    End Sub

    <Fact>
    Public Sub ReimpresionConOtroFolioCancelaLaAnteriorYMantenimientoLaLista()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Reimpresion SA", 3)
        Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, MontoPagado) Values (8, 7002, @p0, GetDate(), 'F7 Concepto', 50, 50) " & _
                 "Insert TArticulosFactura (NumFactura, NumSerie, Descripcion, Volumen, Precio, Monto, TotalIVA) Values (8, 7002, 'F7 Magna', 2.5, 20, 50, 6.9)", NumEmpresa)
        Dim Folio As Integer = CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7001").Rows(0)(0))
        Dim C As HttpClient = Cliente()
        ' Selects series 7001 for the session, the series the new folio is taken from.
        EntrarConSerie(C, "/facturacion/listar_empresas_mantenimiento_facturas.aspx")
        ' Mantenimiento: facturas de la empresa
        Dim Html As String = Seguir(C, C.GetAsync(Url & "/facturacion/listar_facturas.aspx?NumEmpresa=" & NumEmpresa).Result)
        Assert.Contains("F7 Concepto", Html)
        ' Reimpresion con nuevo folio de la serie elegida (7001)
        Dim R As HttpResponseMessage = C.GetAsync(Url & "/facturacion/reimpresion_factura.aspx?NumFactura=8&NumSerie=7002&NuevoFolio=1&TipoBusqueda=1&NumEmpresa=" & NumEmpresa).Result
        Assert.Contains("listar_facturas.aspx?CarpetaEnFE_PDF=", Ubicacion(R))
        ' The old invoice is cancelled, the new one stays active and carries the single article.
        Assert.Equal(1, CInt(Consultar("Select Cancelada From TFacturas Where NumFactura = 8 and NumSerie = 7002").Rows(0)(0)))
        Assert.Equal(0, CInt(Consultar("Select Cancelada From TFacturas Where NumFactura = @p0 and NumSerie = 7001 and NumEmpresa = @p1", Folio, NumEmpresa).Rows(0)(0)))
        Assert.Equal(1, Consultar("Select * From TArticulosFactura Where NumFactura = @p0 and NumSerie = 7001", Folio).Rows.Count)
        ' The print file of series F7A holds the new folio.
        Assert.Contains("F7A" & Folio, File.ReadAllText(Path.Combine(Temporales, "FF7A.txt")))
        ' La lista por serie y folio muestra la nueva
        Html = Seguir(C, C.GetAsync(Url & "/facturacion/listar_solo_facturas.aspx?FacturaInicial=" & Folio & "&FacturaFinal=" & Folio & "&NumSerie=7001").Result)
        Assert.Contains("F7 Concepto", Html)
    End Sub

    <Fact>
    Public Sub ReporteMensualSumaVentasYFacturado()
        Preparar()
        ' March 2020 sales of 200 (TipoVenta 1) and 60 (TipoVenta 6), plus 100 invoiced as invoice
        ' 9 of series 7002.
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, TipoVenta, Fecha, Volumen, Precio, Monto) Values (1, 7, 7001, 2, 1, '20200310 10:00', 10, 20, 200) " & _
                 "Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, TipoVenta, Fecha, Volumen, Precio, Monto) Values (1, 7, 7001, 2, 6, '20200311 10:00', 3, 20, 60) " & _
                 "Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, TipoVenta, Fecha, Volumen, Precio, Monto, NumFactura, NumSerie) Values (1, 7, 7001, 2, 1, '20200312 10:00', 5, 20, 100, 9, 7002) " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Monto, MontoPagado) Values (9, 7002, 0, '20200312', 100, 100)")
        Dim C As HttpClient = Cliente()
        Dim Pagina As String = "/facturacion/factura_mensual/factura_mensual.aspx"
        Dim Html As String = Seguir(C, Entrar(C, Pagina))
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CProducto", "7001"}, {"CFechaInicial", "01/03/2020"}, {"CHoraInicial", "0000"}, _
            {"CFechaFinal", "31/03/2020"}, {"CHoraFinal", "2359"}}, "BtnBuscarMovimientos").Content.ReadAsStringAsync().Result
        ' Sales 200+60+100 = 360, invoiced 100, TipoVenta 6 sales 60, and suggested 360 - 60 - 100
        ' = 200.
        Assert.Matches("id=""LVentasTotal""[^>]*>360\.00<", Html)
        Assert.Matches("id=""LFacturadoTotal""[^>]*>100\.00<", Html)
        Assert.Matches("id=""LVentasJarreo""[^>]*>60\.00<", Html)
        Assert.Matches("id=""LSugerido""[^>]*>200\.00<", Html)
        ' Desde las 11:00 del 12: lo facturado cuenta desde la misma hora que las ventas (la venta facturada fue a las 10:00)
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CFechaInicial", "12/03/2020"}, {"CHoraInicial", "1100"}}, "BtnBuscarMovimientos").Content.ReadAsStringAsync().Result
        Assert.Matches("id=""LFacturadoTotal""[^>]*>0\.00<", Html)
        ' Cada busqueda devuelve su conexion: cinco mas no abren cinco conexiones nuevas en el servidor
        Dim Abiertas As String = "Select count(*) From pg_stat_activity Where datname Is Not Null"
        Dim Antes As Integer = CInt(Consultar(Abiertas).Rows(0)(0))
        For i As Integer = 1 To 5
            Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String), "BtnBuscarMovimientos").Content.ReadAsStringAsync().Result
        Next
        ' As in the cut lookup: at most one extra connection after five searches.
        Assert.InRange(CInt(Consultar(Abiertas).Rows(0)(0)), 0, Antes + 1)
    End Sub

    ' Formatos 7101-7102, serie 7101 "7BA" con las facturas 7, 11 y 12
    Private Shared PreparadoReimpresion As Boolean

    Private Shared Sub PrepararReimpresion()
        Preparar()
        If PreparadoReimpresion Then Return
        ' Format 7101 places folio (15) at row 1 column 60, razon social (1) at row 2 column 5 and
        ' description (8) at row 8 column 10.
        Ejecutar("Delete TPosFactura Where NumFormatoFactura = 7101 Delete TTFormatoFactura Where NumFormatoFactura = 7101 " & _
                 "Insert TTFormatoFactura (NumFormatoFactura, NumEs, Descripcion) Values (7101, 1, '7B Usado') " & _
                 "Insert TPosFactura (NumFormatoFactura, NumElementoFact, Renglon, Columna, Tamaño) Values (7101, 15, 1, 60, 10), (7101, 1, 2, 5, 40), (7101, 8, 8, 10, 30)")
        Ejecutar("Delete TFacturas Where NumSerie = 7101 Delete TArticulosFactura Where NumSerie = 7101 Delete TSeriesFact Where NumSerie = 7101 " & _
                 "Insert TSeriesFact (NumSerie, NumEs, Descripcion, NumFacturaSerie, NumFormatoFactura) Values (7101, 1, '7BA', 700, 7101)")
        Dim NumEmpresa As Integer = Empresa("7B Reimpresion SA", 3)
        ' Each article is named after its invoice number, so the tests can tell which one moved to
        ' a new folio.
        For Each F As Integer In {7, 11, 12}
            Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, MontoPagado) Values (@p0, 7101, @p1, '20260105 10:30', '7B Concepto', 50, 50) " & _
                     "Insert TArticulosFactura (NumFactura, NumSerie, Descripcion, Volumen, Precio, Monto, TotalIVA) Values (@p0, 7101, @p2, 2.5, 20, 50, 6.9)", F, NumEmpresa, "7B Articulo " & F)
        Next
        PreparadoReimpresion = True
    End Sub

    <Fact>
    Public Sub FormatosBorraUnFormatoYLaVistaPreviaSeDescarga()
        PrepararReimpresion()
        ' Format 7102 is used by no series, which is what lets it be deleted.
        Ejecutar("Delete TTFormatoFactura Where NumFormatoFactura = 7102 Insert TTFormatoFactura (NumFormatoFactura, NumEs, Descripcion) Values (7102, 1, '7B Borrar') " & _
                 "Insert TPosFactura (NumFormatoFactura, NumElementoFact, Renglon, Columna, Tamaño) Values (7102, 1, 1, 1, 10)")
        Dim C As HttpClient = Cliente()
        Dim Html As String = Seguir(C, Entrar(C, "/facturacion/formatos.aspx"))
        ' El formato que usa una serie no se puede borrar
        Assert.Contains("<a disabled=""disabled"">Eliminar", Regex.Match(Html, "<td>7101</td>.*?</tr>", RegexOptions.Singleline).Value)
        Dim Ligas As MatchCollection = Regex.Matches(Regex.Match(Html, "<td>7102</td>.*?</tr>", RegexOptions.Singleline).Value, "__doPostBack\(&#39;([^&]+)")
        ' The second postback link in the 7102 row asks for deletion, and the page answers with a
        ' confirmation.
        Html = Enviar(C, "/facturacion/formatos.aspx", Html, New Dictionary(Of String, String), Liga:=Ligas(1).Groups(1).Value).Content.ReadAsStringAsync().Result
        Assert.Contains("Eliminar Este Formato de Factura: 7B Borrar", Html)
        ' Confirmation is posted as event target Mensaje with argument Y followed by the format
        ' number.
        Enviar(C, "/facturacion/formatos.aspx", Html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "Mensaje"}, {"__EVENTARGUMENT", "Y:7102"}})
        ' Union All counts the format row and its positions together; zero means both are gone.
        Assert.Equal(0, Consultar("Select NumEs From TTFormatoFactura Where NumFormatoFactura = 7102 Union All Select Renglon From TPosFactura Where NumFormatoFactura = 7102").Rows.Count)
        ' Vista previa: Aceptar en formato_factura escribe FacturaPrevia.txt y formatos.aspx lo abre por la descarga
        Dim Pagina As String = "/facturacion/formato_factura.aspx?NumFormatoFactura=7101"
        Html = Seguir(C, C.GetAsync(Url & Pagina).Result)
        Dim R As HttpResponseMessage = Enviar(C, Pagina, Html, New Dictionary(Of String, String), NombreDe(Html, "BtnAceptar"))
        Assert.EndsWith("formatos.aspx?MostrarFactura=1", Ubicacion(R))
        ' The MostrarFactura page opens the preview through window.open, and that address is
        ' resolved against Url.
        Dim Liga As String = Regex.Match(Seguir(C, R), "window.open\('([^']+)'").Groups(1).Value
        Dim Previa As String = C.GetAsync(New Uri(New Uri(Url), Liga)).Result.Content.ReadAsStringAsync().Result
        ' Folio at column 60 (59 spaces), then row 2 with the company at column 5 (4 spaces).
        Assert.Matches("^ {59}7BA\d+\r\n    7B Reimpresion SA", Previa)
    End Sub

    ' Un formato que ninguna serie usa se guarda sin vista previa y sin mandar a la pagina de error.
    <Fact>
    Public Sub UnFormatoSinSerieSeGuardaSinVistaPrevia()
        Ejecutar("Delete TPosFactura Where NumFormatoFactura = 7103 Delete TTFormatoFactura Where NumFormatoFactura = 7103 " & _
                 "Insert TTFormatoFactura (NumFormatoFactura, NumEs, Descripcion) Values (7103, 1, '7B Sin Serie')")
        Dim C As HttpClient = Cliente()
        Const Pagina As String = "/facturacion/formato_factura.aspx?NumFormatoFactura=7103"
        Dim Html As String = Seguir(C, Entrar(C, Pagina))
        Dim R As HttpResponseMessage = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{NombreDe(Html, "CFormatoFactura"), "7B Guardado"}}, NombreDe(Html, "BtnAceptar"))
        ' The save answers 200 with the page instead of redirecting.
        Assert.Equal(HttpStatusCode.OK, R.StatusCode)
        Assert.Equal("7B Guardado", Consultar("Select Descripcion From TTFormatoFactura Where NumFormatoFactura = 7103").Rows(0)(0).ToString().Trim())
    End Sub

    <Fact>
    Public Sub ReimpresionConElMismoFolioYConOtroFolio()
        PrepararReimpresion()
        ' FF7A.txt is read even though the invoices belong to series 7BA.
        Dim Archivo As String = Path.Combine(Temporales, "FF7A.txt")
        Dim Folio As Integer = CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7101").Rows(0)(0))
        Dim C As HttpClient = Cliente()
        Const Pagina As String = "/facturacion/reimpresion.aspx?algo=2"
        Dim Html As String = EntrarConSerie(C, "/facturacion/reimpresion.aspx")
        ' Searches invoices 11 to 12 of series 7101.
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CSerie", "7101"}, {"CFacturaInicial", "11"}, {"CFacturaFinal", "12"}}, "BtnBuscarFacturas").Content.ReadAsStringAsync().Result
        Assert.Contains("7B Reimpresion SA", Html)
        ' Solo la 11: la 12 se desmarca
        Dim Fila12 As String = Regex.Match(Html, "<td class=""oculto"">12</td>.*?</tr>", RegexOptions.Singleline).Value
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{NombreDe(Fila12, "ChkFacturar"), Nothing}}, "BtnRealizarFacturas").Content.ReadAsStringAsync().Result
        Assert.Contains("Desea Imprimir las Facturas con otro Folio", Html)
        ' No: se reimprime con su folio
        File.Delete(Archivo)
        ' Answering N reprints with the invoice's own folio, and only invoice 11, which stays
        ' checked.
        Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "Mensaje"}, {"__EVENTARGUMENT", "N:"}})
        ' The file starts with 7BA11 at column 60, and the lookahead forbids 7BA12 anywhere after
        ' it.
        Assert.Matches("^ {59}7BA11\r\n(?!(.|\n)*7BA12)", File.ReadAllText(Archivo))
        Assert.Equal(0, CInt(Consultar("Select Cancelada From TFacturas Where NumFactura = 11 and NumSerie = 7101").Rows(0)(0)))
        ' Si: nuevo folio de la serie, la 11 cancelada, sus articulos pasan al nuevo folio
        Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "Mensaje"}, {"__EVENTARGUMENT", "Y:"}})
        Assert.Matches("7BA" & Folio & "\r\n    7B Reimpresion SA(.|\n)*7B Articulo 11", File.ReadAllText(Archivo))
        ' Ordered by number: 11 cancelled, 12 untouched, and the new folio, always above 12,
        ' active.
        Assert.Equal("1 0 0", String.Join(" ", From F In Consultar("Select Cancelada From TFacturas Where NumSerie = 7101 and NumFactura In (11, 12, @p0) Order By NumFactura", Folio).Rows.Cast(Of DataRow)() Select CStr(F(0))))
        Assert.Equal(Folio, CInt(Consultar("Select NumFactura From TArticulosFactura Where NumSerie = 7101 and Descripcion = '7B Articulo 11'").Rows(0)(0)))
        ' The series counter advances by one.
        Assert.Equal(Folio + 1, CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 7101").Rows(0)(0)))
    End Sub
    ' Reimpresas con otro folio, cada factura se imprime con su propia fecha (formato 7001: fecha en el renglon 2).
    <Fact>
    Public Sub ReimpresionConOtroFolioImprimeCadaFacturaConSuFecha()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F7 Fechas SA", 3)
        Ejecutar("Delete TFacturas Where NumSerie = 7001 and NumFactura In (31, 32) " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, MontoPagado) Values (31, 7001, @p0, '20260105 10:30', 'F7 Enero', 50, 50) " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, MontoPagado) Values (32, 7001, @p0, '20260210 09:00', 'F7 Febrero', 50, 50)", NumEmpresa)
        Dim C As HttpClient = Cliente()
        Const Pagina As String = "/facturacion/reimpresion.aspx?algo=2"
        Dim Html As String = EntrarConSerie(C, "/facturacion/reimpresion.aspx")
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"CSerie", "7001"}, {"CFacturaInicial", "31"}, {"CFacturaFinal", "32"}}, "BtnBuscarFacturas").Content.ReadAsStringAsync().Result
        ' Nothing is unchecked, so both invoices are reprinted.
        Html = Enviar(C, Pagina, Html, New Dictionary(Of String, String), "BtnRealizarFacturas").Content.ReadAsStringAsync().Result
        Enviar(C, Pagina, Html, New Dictionary(Of String, String) From {{"__EVENTTARGET", "Mensaje"}, {"__EVENTARGUMENT", "Y:"}})
        Dim Impreso As String = File.ReadAllText(Path.Combine(Temporales, "FF7A.txt"))
        ' Each date comes from its own invoice's Fecha_Emision, printed as dd/MM/yyyy.
        Assert.Contains("05/01/2026", Impreso)
        Assert.Contains("10/02/2026", Impreso)
    End Sub

    ' Con solo los renglones de database/02_catalogos.sql (la estacion de trabajo de quien
    ' llama con las series 1 "A" y 2 "B", Magna con IEPS y el aceite 4 con su existencia) se vende a
    ' mano de contado y se factura en el mostrador.
    <Fact>
    Public Sub LosCatalogosSembradosBastanParaVentaManualYFacturaDeMostrador()
        ' Points the station at the seeded series 1 and 2; the next Preparar sets 7001 and 7002
        ' again.
        Ejecutar("Update TEstacionesTrabajo Set NumSerie1 = 1, NumSerie2 = 2 Where NombreMaquina = 'localhost' and NumEs = 1")
        Dim C As HttpClient = Cliente()
        Const Venta As String = "/gasolinera/operacion/ventascombustibles/ventas_manuales_contado.aspx"
        Entrar(C, Venta)
        Dim Html As String = C.GetStringAsync(Url & Venta).Result
        ' Stock is read before the sale, so the movement can be checked against it.
        Dim Existencia As Double = CDbl(Consultar("Select Existencia From TExistenciasProductos Where NumEs = 1 and NumExhibidorProductos = 1 and Producto = 4").Rows(0)(0))
        ' IsNull gives 0 on an empty table, so NumMov > Antes still finds the new movement.
        Dim Antes As Integer = CInt(Consultar("Select IsNull(Max(NumMov), 0) From TMovs").Rows(0)(0))
        Html = Sitio.Enviar(C, Venta, Html, Pares("CProducto", "4#0", "CVolumen", "2", "BtnAceptar", "Aceptar")).Content.ReadAsStringAsync().Result
        Assert.Contains("Volumen:2, Producto:Aceite multigrado 1 L", Texto(Html))
        Dim Mov As DataRow = Consultar("Select Monto, Totalizador From TMovs Where Producto = 4 and NumMov > @p0", Antes).Rows(0)
        ' 240 for 2 units.
        Assert.Equal(240D, CDec(Mov("Monto")))
        ' For this sale Totalizador holds the stock left after it: Existencia - 2.
        Assert.Equal(Existencia - 2, CDbl(Mov("Totalizador")))
        ' Factura de mostrador en la serie 1: Magna por $450 (20 L) y dos aceites
        Dim NumEmpresa As Integer = Empresa("F15 Sembrados SA", 3)
        Dim Folio As Integer = CInt(Consultar("Select NumFacturaSerie From TSeriesFact Where NumSerie = 1").Rows(0)(0))
        Dim Pagina As String = "/facturacion/factura_rapida.aspx?NumEmpresa=" & NumEmpresa
        ' Chooses series 1 and checks that series B is listed too.
        Html = EntrarConSerie(C, Pagina, "1", "<td>B</td>")
        ' For Magna the quantity is money, 450.
        Html = Agregar(C, Pagina, Html, "MAG", "450")
        Html = Agregar(C, Pagina, Html, "ACE", "2")
        Dim R As HttpResponseMessage = Enviar(C, Pagina, Html, New Dictionary(Of String, String), NombreDe(Html, "BtnRealizarFactura"))
        Assert.Contains("listar_empresas_factura.aspx", Uri.UnescapeDataString(Ubicacion(R)))
        ' 450 + 240 = 690.
        Assert.Equal(690D, CDec(Consultar("Select Monto From TFacturas Where NumFactura = @p0 and NumSerie = 1 and NumEmpresa = @p1", Folio, NumEmpresa).Rows(0)(0)))
        ' IVA is the sum of the articles' IVA, 60.69 + 33.10 = 93.79, not derived from the total.
        Assert.Equal(93.79, Math.Round(CDbl(Consultar("Select Sum(TotalIVA) From TArticulosFactura Where NumFactura = @p0 and NumSerie = 1", Folio).Rows(0)(0)), 2))
    End Sub

    ' El subtotal y el IVA del archivo de impresion son los de los articulos: con IEPS el IVA
    ' no es el monto entre 1.16 (690 daria 95.17). Formato 1 sembrado: subtotal renglon 22, IVA 23.
    <Fact>
    Public Sub ElArchivoDeImpresionTomaElIVADeLosArticulosConIEPS()
        Dim NumEmpresa As Integer = Empresa("F15 IEPS SA", 3)
        ' The invoice is inserted by hand with an article carrying IEPS.
        Ejecutar("Delete TFacturas Where NumFactura = 9015 and NumSerie = 1 Delete TArticulosFactura Where NumFactura = 9015 and NumSerie = 1 " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Monto, MontoPagado) Values (9015, 1, @p0, GetDate(), 690, 690) " & _
                 "Insert TArticulosFactura (NumFactura, NumSerie, Descripcion, Volumen, Precio, Monto, IEPS, TotalIEPS, TotalIVA) Values (9015, 1, 'Magna', 20, 19.4, 450, 0.5, 10, 60.69) " & _
                 "Insert TArticulosFactura (NumFactura, NumSerie, Descripcion, Volumen, Precio, Monto, TotalIVA) Values (9015, 1, 'Aceite', 2, 103.45, 240, 33.10)", NumEmpresa)
        Dim Lineas() As String = garretec.Facturas.ImprimirFactura(Conexion, 9015, 1, 16, Now, False, "", False, False).Split(New String() {vbCrLf}, StringSplitOptions.None)
        ' Con el IVA desglosado el precio unitario del renglon tambien va sin IVA: 20 x 19.4655 = 389.31
        Assert.Matches(" 20\.00 +Magna +19\.4655 +389\.31$", Lineas(9))
        ' Subtotal 690 - 93.79 = 596.21, IVA 93.79 and total 690.00, on rows 22 to 24.
        Assert.EndsWith(" 596.21", Lineas(21))
        Assert.EndsWith(" 93.79", Lineas(22))
        Assert.EndsWith(" 690.00", Lineas(23))
    End Sub

    ' Una factura pagada (Adeudo 0) ofrece ReImprimir en la lista de la empresa, y la liga
    ' que arma el script de la lista la reimprime con su folio.
    <Fact>
    Public Sub UnaFacturaPagadaOfreceReImprimirYSeReimprime()
        Preparar()
        Dim NumEmpresa As Integer = Empresa("F15 Pagada SA", 3)
        ' MontoPagado equals Monto, so nothing is owed.
        Ejecutar("Delete TFacturas Where NumFactura = 15 and NumSerie = 7002 Delete TArticulosFactura Where NumFactura = 15 and NumSerie = 7002 " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, MontoPagado) Values (15, 7002, @p0, GetDate(), 'F15 Concepto', 50, 50) " & _
                 "Insert TArticulosFactura (NumFactura, NumSerie, Descripcion, Volumen, Precio, Monto, TotalIVA) Values (15, 7002, 'F15 Magna', 2.5, 20, 50, 6.9)", NumEmpresa)
        Dim C As HttpClient = Cliente()
        EntrarConSerie(C, "/facturacion/listar_empresas_mantenimiento_facturas.aspx")
        Dim Html As String = Seguir(C, C.GetAsync(Url & "/facturacion/listar_facturas.aspx?NumEmpresa=" & NumEmpresa).Result)
        ' The lookahead keeps the match inside one tr: the row that holds the concept.
        Dim Fila As String = Regex.Match(Html, "<tr[^>]*>(?:(?!</tr>).)*F15 Concepto.*?</tr>", RegexOptions.Singleline).Value
        ' A paid invoice's row must not be painted red.
        Assert.DoesNotContain("background-color:Red", Fila)
        Assert.Contains("<option value=""83"">ReImprimir</option>", Fila)
        ' combo(this, NumFactura, NumSerie, Cancelada, TipoBusqueda, Factura, NumEmpresa, Pagina, NumEs): opcion 83, sin otro folio
        Dim A As GroupCollection = Regex.Match(WebUtility.HtmlDecode(Fila), "combo\(this,(\d+),(\d+),\d+,(\d+),'([^']*)',(\d+),").Groups
        Dim R As HttpResponseMessage = C.GetAsync(Url & "/facturacion/reimpresion_factura.aspx?NumFactura=" & A(1).Value & "&NumSerie=" & A(2).Value & "&NumEmpresa=" & A(5).Value & _
            "&TipoBusqueda=" & A(3).Value & "&Serie_Factura=" & Uri.EscapeDataString(A(4).Value) & "&NuevoFolio=0&FacturaInicial=&FacturaFinal=").Result
        Assert.Contains("listar_facturas.aspx?CarpetaEnFE_PDF=", Ubicacion(R))
        ' Reprinting with the same folio writes FF7B.txt with F7B15 at column 60.
        Assert.Matches("^ {59}F7B15\r\n", File.ReadAllText(Path.Combine(Temporales, "FF7B.txt")))
        ' Reprinting without a new folio cancels nothing.
        Assert.Equal(0, CInt(Consultar("Select Cancelada From TFacturas Where NumFactura = 15 and NumSerie = 7002").Rows(0)(0)))
    End Sub

    ' Una estacion sin estacion de trabajo para esta maquina (o ninguna en la sesion) no reimprime
    ' con IVA 0: va a darla de alta.
    <Fact>
    Public Sub ReimpresionSinEstacionDeTrabajoVaADarlaDeAlta()
        Preparar()
        Ejecutar("Delete TFacturas Where NumFactura = 26 and NumSerie = 7002 " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, MontoPagado) Values (26, 7002, 0, GetDate(), 'F26 Concepto', 50, 50)")
        Dim C As HttpClient = Cliente()
        EntrarConSerie(C, "/facturacion/listar_empresas_mantenimiento_facturas.aspx")
        ' First a station number with no workstation for this machine, then a session with no
        ' station.
        For Each NumEs As String In {"7026", ""}
            IniciarSesion(C, NumEs:=NumEs)
            Dim R As HttpResponseMessage = C.GetAsync(Url & "/facturacion/reimpresion_factura.aspx?NumFactura=26&NumSerie=7002&NuevoFolio=0&TipoBusqueda=1&NumEmpresa=0").Result
            Assert.Contains("alta_estacion_trabajo.aspx", Ubicacion(R))
        Next
    End Sub

    ' La reimpresion de una factura que no existe va a la pagina de error y cierra su conexion: no
    ' queda ninguna con la transaccion abierta.
    <Fact>
    Public Sub ReimpresionDeUnaFacturaQueNoExisteCierraSuConexion()
        Preparar()
        Dim C As HttpClient = Cliente()
        EntrarConSerie(C, "/facturacion/listar_empresas_mantenimiento_facturas.aspx")
        ' Counts server connections left idle inside an open transaction.
        Dim Abiertas As String = "Select count(*) From pg_stat_activity Where state = 'idle in transaction'"
        Dim Antes As Integer = CInt(Consultar(Abiertas).Rows(0)(0))
        Dim R As HttpResponseMessage = C.GetAsync(Url & "/facturacion/reimpresion_factura.aspx?NumFactura=9999&NumSerie=7002&NuevoFolio=0&TipoBusqueda=1&NumEmpresa=0").Result
        Assert.Contains("error.aspx", Ubicacion(R))
        ' The failed reprint must not leave one more such connection than before.
        Assert.InRange(CInt(Consultar(Abiertas).Rows(0)(0)), 0, Antes)
    End Sub
End Class
