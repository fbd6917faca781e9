Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Reportes personalizados: la forma de parametros, el reporte, el servicio web y la
' sincronizacion a la base de datos de una estacion. Datos con el prefijo I9.
Public Class ReportesPersonalizadosTests
    ''' <summary>
    ''' Every page used in these tests is found under this folder.
    ''' </summary>
    Private Const Carpeta As String = "/reportes/reportespersonalizados/"

    ' Manda la forma de la pagina (Html) con los valores dados (nombre, valor...).
    Private Shared Function Enviar(ByVal C As HttpClient, ByVal Pagina As String, ByVal Html As String, ByVal ParamArray Valores() As String) As HttpResponseMessage
        ' Valores alternate between a name and a value, as the calls show. For example,
        ' "BtnAceptar", "Aceptar" is a single field.
        Return Sitio.Enviar(C, Pagina, Html, Pares(Valores))
    End Function

    Private Shared Function NuevoFormato(ByVal Descripcion As String, ByVal Tipo As String, ByVal Procedimiento As String) As Integer
        ' The format is stored with the description, the report type and an optional procedure
        ' name. An empty procedure is used for table-based types.
        Ejecutar("Insert TFormatosReportes (Descripcion, TipoReporte, Procedimiento) Values (@p0, @p1, @p2)", Descripcion, Tipo, Procedimiento)
        ' Max picks the newest format with this description, because runs may leave older rows
        ' with the same text.
        Return CInt(Consultar("Select Max(NumFormatoReporte) From TFormatosReportes Where Descripcion = @p0", Descripcion).Rows(0)(0))
    End Function

    Private Shared Sub Columna(ByVal Num As Integer, ByVal Orden As Integer, ByVal Descripcion As String, ByVal Campo As String, ByVal Condicion As String, ByVal Sumar As Integer, Optional ByVal Formato As String = "")
        ' Each column is always inserted as reported (Reporteada 1). The condition type decides
        ' which filter control the form shows for the column, and an empty type shows none.
        Ejecutar("Insert TFormatosReportesColumnas (NumFormatoReporte, OrdenColumna, Descripcion, Campo, TipoCondicion, Sumar, Reporteada, FormatoDateTime) Values (@p0, @p1, @p2, @p3, @p4, @p5, 1, @p6)", Num, Orden, Descripcion, Campo, Condicion, Sumar, Formato)
    End Sub

    ' Entra a la forma y elige el formato; regresa el cliente con su sesion y la pagina.
    Private Shared Function ElegirFormato(ByVal Num As Integer, ByRef Html As String) As HttpClient
        Dim C As HttpClient = Cliente()
        ' The form is first loaded through Entrar, and the client keeps whatever that step sets
        ' up.
        Html = Entrar(C, Carpeta & "reportes_personalizados.aspx").Content.ReadAsStringAsync().Result
        ' This posts a change of the TipoReporte list, so the returned page holds the condition
        ' controls for the chosen format.
        Html = Enviar(C, Carpeta & "reportes_personalizados.aspx", Html, "__EVENTTARGET", "TipoReporte", "TipoReporte", CStr(Num)).Content.ReadAsStringAsync().Result
        Return C
    End Function

    <Fact>
    Public Sub UnFormatoConRangoDeFechasCorreDesdeLaFormaConSusTotales()
        Ejecutar("Insert TMovs (NumEs, Fecha, Descripcion, Volumen, Monto) Values (1, '2019-09-10T08:00:00', 'I9 Magna', 10, 190.5)")
        Ejecutar("Insert TMovs (NumEs, Fecha, Descripcion, Volumen, Monto) Values (1, '2019-09-20T22:30:00', 'I9 Premium', 20, 420)")
        ' The October row has 99 and 999 as its values, so a missing date filter would be seen in
        ' the text.
        Ejecutar("Insert TMovs (NumEs, Fecha, Descripcion, Volumen, Monto) Values (1, '2019-10-01T08:00:00', 'I9 Magna', 99, 999)")
        Dim Num As Integer = NuevoFormato("I9 Ventas del periodo", "TMovs", "")
        Columna(Num, 1, "Fecha", "Fecha", "Between", 0, "dd/MM/yyyy")
        Columna(Num, 2, "Producto", "Descripcion", "Char", 0)
        Columna(Num, 3, "Litros", "Volumen", "", 1)
        Columna(Num, 4, "Importe", "Monto", "", 1)

        Dim Html As String = Nothing
        Dim C As HttpClient = ElegirFormato(Num, Html)
        ' Condition controls are named after the column order, so the filters of columns 1 and 2
        ' appear. Columns 3 and 4 have no condition and produce no control.
        Assert.Contains("Condicion_reporte1$CFechaInicial", Html)
        Assert.Contains("Condicion_reporte2$CCharr", Html)
        Assert.DoesNotContain("Condicion_reporte3", Html)
        ' Dates are posted as day-month-year and hours as four digits, hhmm.
        Dim R As HttpResponseMessage = Enviar(C, Carpeta & "reportes_personalizados.aspx", Html, "BtnAceptar", "Aceptar", "TipoReporte", CStr(Num),
            "Condicion_reporte1$CFechaInicial", "01-09-2019", "Condicion_reporte1$CHoraInicial", "0000",
            "Condicion_reporte1$CFechaFinal", "30-09-2019", "Condicion_reporte1$CHoraFinal", "2359", "Condicion_reporte2$CCharr", "I9")
        Assert.Equal(Net.HttpStatusCode.Found, R.StatusCode)
        Dim Destino As String = R.Headers.Location.OriginalString
        Assert.Contains("reporte_personalizado.aspx?TipoReporte=" & Num & "&NumEs=1", Destino)

        ' The redirect path starts with the application prefix. Url already ends there, so the
        ' prefix is cut off before the request.
        Dim Reporte As String = C.GetStringAsync(Url & Destino.Substring("/garretec".Length)).Result
        Dim T As String = Texto(Reporte)
        ' La liga Excel regresa el mismo reporte como hoja de Excel.
        Dim Excel As HttpResponseMessage = Enviar(C, Destino.Substring("/garretec".Length), Reporte, "__EVENTTARGET", "LinkExcel")
        Assert.Equal("application/vnd.ms-excel", Excel.Content.Headers.ContentType.MediaType)
        Assert.Contains("I9 Premium", Excel.Content.ReadAsStringAsync().Result)
        ' El titulo es la descripcion del formato.
        Assert.Contains("I9 Ventas del periodo", T)
        ' The hours 0000 and 2359 appear as 00:00:00 and 23:59:00.
        Assert.Contains("Periodo: 01/09/2019 00:00:00 - 30/09/2019 23:59:00", T)
        ' The regex accepts either "." or "," as the decimal mark, so a different number format
        ' does not break the match.
        Assert.Matches("(?i)Fecha Producto Litros Importe 10/09/2019 I9 Magna 10 190[.,]5.* 20/09/2019 I9 Premium 20 420", T)
        Assert.DoesNotContain("999", T)
        ' The totals row adds the two September rows: 10 + 20 = 30 litres and 190.5 + 420 = 610.5.
        Assert.Matches("(?i)Registros Litros Importe 2 30 610[.,]5", T)
        ' La liga Texto escribe el reporte en un archivo y abre su descarga.
        Dim Descarga As Match = Regex.Match(Enviar(C, Destino.Substring("/garretec".Length), Reporte, "__EVENTTARGET", "LinkTexto").Content.ReadAsStringAsync().Result, "window.open\('/garretec([^']*)'")
        Assert.Contains("I9 Premium", C.GetStringAsync(Url & Descarga.Groups(1).Value).Result)
    End Sub

    <Fact>
    Public Sub LasCondicionesDeFechaTextoYNumeroFiltranElReporte()
        ' Invoice 90001 is before the date threshold posted below.
        Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, TipoPago) Values (90001, 9, 1, '2019-09-05T10:00:00', 'I9 Diesel', 100, 1)")
        ' Invoice 90002 is after the threshold and has payment type 2.
        Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, TipoPago) Values (90002, 9, 1, '2019-09-25T10:00:00', 'I9 Diesel', 200, 2)")
        ' Invoice 90003 is after the threshold but has payment type 3.
        Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Concepto, Monto, TipoPago) Values (90003, 9, 1, '2019-09-26T10:00:00', 'I9 Diesel', 400, 3)")
        Dim Num As Integer = NuevoFormato("I9 Facturas", "TFacturas", "")
        Columna(Num, 1, "Factura", "NumFactura", "", 0)
        Columna(Num, 2, "Emision", "Fecha_Emision", "Mayor", 0)
        Columna(Num, 3, "Concepto", "Concepto", "Char", 0)
        Columna(Num, 4, "Pago", "TipoPago", "Float", 0)
        Columna(Num, 5, "Monto", "Monto", "", 1)

        Dim Html As String = Nothing
        Dim C As HttpClient = ElegirFormato(Num, Html)
        ' Una hora que no es hhmm no deja pasar la forma.
        Dim Campos() As String = {"BtnAceptar", "Aceptar", "TipoReporte", CStr(Num), "Condicion_reporte1$CFecha", "10-09-2019", "Condicion_reporte1$CHora", "2460",
                                  "Condicion_reporte2$CCharr", "diesel", "Condicion_reporte3$CFloat", "1, 2"}
        ' An invalid hour makes the page answer 200 with the form again, not a redirect.
        Assert.Equal(Net.HttpStatusCode.OK, Enviar(C, Carpeta & "reportes_personalizados.aspx", Html, Campos).StatusCode)
        ' Only the hour is replaced, so the second post differs from the first in that value
        ' alone.
        Campos(7) = "0800"
        Dim R As HttpResponseMessage = Enviar(C, Carpeta & "reportes_personalizados.aspx", Html, Campos)
        ' The redirect is followed manually, with the application prefix removed.
        Dim T As String = Texto(C.GetStringAsync(Url & R.Headers.Location.OriginalString.Substring("/garretec".Length)).Result)
        ' Solo la 90002: desde el 10/09 (la 90001 no), del texto sin importar mayusculas y pago 1 o 2.
        Assert.Contains("90002", T)
        Assert.DoesNotContain("90001", T)
        Assert.DoesNotContain("90003", T)
        ' One invoice passes all three filters, so the totals show 1 row and a sum of 200.
        Assert.Matches("(?i)Registros Monto 1 200", T)
    End Sub

    ''' <summary>
    ''' The procedure takes the same four parameters that the form posts. It writes its rows and
    ''' totals with Select Into into the two tables that the report then reads.
    ''' </summary>
    Private Const ProcSQL As String = "Create Procedure dbo.I9RepSQL @FechaInicial datetime, @FechaFinal datetime, @Char varchar(20), @Float money As " &
        "Select Descripcion, Volumen, Monto Into TMovsReportes From TMovs Where Fecha Between @FechaInicial and @FechaFinal and Descripcion Like @Char + '%' and Monto > @Float " &
        "Select Registros = Count(*), Monto = Sum(Monto) Into TMovsReportesSuma From TMovs Where Fecha Between @FechaInicial and @FechaFinal and Descripcion Like @Char + '%' and Monto > @Float"

    <Fact>
    Public Sub UnFormatoSQLCorreSuProcedimientoConLasFechasTextoYNumero()
        Ejecutar("Insert TMovs (NumEs, Fecha, Descripcion, Volumen, Monto) Values (1, '2018-07-02T10:00:00', 'I9S Magna', 5, 80)")
        Ejecutar("Insert TMovs (NumEs, Fecha, Descripcion, Volumen, Monto) Values (1, '2018-07-03T10:00:00', 'I9S Magna', 7, 120)")
        Ejecutar(ProcSQL)
        Dim Num As Integer = NuevoFormato("I9 Reporte SQL", "SQL", "I9RepSQL")
        Dim Html As String = Nothing
        Dim C As HttpClient = ElegirFormato(Num, Html)
        ' For SQL formats the controls carry plain names, without the Condicion_reporte prefix.
        Assert.Contains("name=""CFechaInicial""", Html)
        Dim R As HttpResponseMessage = Enviar(C, Carpeta & "reportes_personalizados.aspx", Html, "BtnAceptar", "Aceptar", "TipoReporte", CStr(Num),
            "CFechaInicial", "01-07-2018", "CHoraInicial", "0000", "CFechaFinal", "31-07-2018", "CHoraFinal", "2359", "CCharr", "I9S", "CFloat", "100")
        Dim Destino As String = R.Headers.Location.OriginalString
        ' The redirect carries the parameters in its query string, with the dates rewritten as
        ' day/month/year and hours:minutes.
        Assert.Contains("FechaInicial=01/07/2018 00:00&FechaFinal=31/07/2018 23:59&Char=I9S&Float=100", Net.WebUtility.UrlDecode(Destino))
        Dim T As String = Texto(C.GetStringAsync(Url & Destino.Substring("/garretec".Length)).Result)
        Assert.Contains("I9S Magna 7", T)
        ' The filter Monto > 100 leaves out the row of 80 and keeps the row of 120.
        Assert.DoesNotContain("I9S Magna 5", T)
        Assert.Matches("(?i)Registros Monto 1 120", T)
    End Sub

    <Fact>
    Public Sub ElMetodoWebCorreUnProcedimientoConParametrosTipados()
        Ejecutar("Create Procedure dbo.I9Ws @Desde int, @Texto varchar(20) As Select Doble = @Desde * 2, Saludo = 'hola ' + @Texto")
        ' {0} is replaced by the procedure name. Each parameter is sent with its name, an
        ' xsi-typed value and a SQL type name, and Clave is empty.
        Dim Soap As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body>" &
            "<ReportePersonalizado xmlns=""http://tempuri.org/""><Procedimiento>{0}</Procedimiento><Parametros>" &
            "<Parametros><Nombre>@Desde</Nombre><Valor xsi:type=""xsd:int"">21</Valor><Tipo>Int</Tipo></Parametros>" &
            "<Parametros><Nombre>@Texto</Nombre><Valor xsi:type=""xsd:string"">I9</Valor><Tipo>VarChar</Tipo></Parametros>" &
            "</Parametros><Clave></Clave></ReportePersonalizado></soap:Body></soap:Envelope>"
        ' Each call uses a new client that does not go through Entrar, so the web method is
        ' reached without a login page.
        Dim Llamar = Function(Proc As String) As String
                         Dim Contenido As New StringContent(String.Format(Soap, Proc), Text.Encoding.UTF8, "text/xml")
                         ' The SOAPAction value must itself be enclosed in quotes, which is why
                         ' the string has doubled quote marks.
                         Contenido.Headers.Add("SOAPAction", """http://tempuri.org/ReportePersonalizado""")
                         Return Cliente().PostAsync(Url & "/WS_ReportesPersonalizados.asmx", Contenido).Result.Content.ReadAsStringAsync().Result
                     End Function
        Dim Xml As String = Llamar("I9Ws")
        Assert.Contains("<Respuesta>OK</Respuesta>", Xml)
        ' The procedure doubles 21 into 42 and joins "hola " with "I9".
        Assert.Matches("<Doble>42</Doble>\s*<Saludo>hola I9</Saludo>", Xml)
        ' Un procedimiento que no existe regresa el error en Respuesta.
        Assert.Matches("<Respuesta>[^<]*I9NoExiste[^<]*</Respuesta>", Llamar("I9NoExiste"))
    End Sub

    <Fact>
    Public Sub ElMetodoWebCorreUnProcedimientoSinParametros()
        Ejecutar("Create Procedure dbo.I9WsSin As Select Uno = 1")
        ' There is no Parametros element at all, so the call is made with no arguments.
        Dim Contenido As New StringContent("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            "<ReportePersonalizado xmlns=""http://tempuri.org/""><Procedimiento>I9WsSin</Procedimiento><Clave></Clave></ReportePersonalizado></soap:Body></soap:Envelope>", Text.Encoding.UTF8, "text/xml")
        Contenido.Headers.Add("SOAPAction", """http://tempuri.org/ReportePersonalizado""")
        Dim Xml As String = Cliente().PostAsync(Url & "/WS_ReportesPersonalizados.asmx", Contenido).Result.Content.ReadAsStringAsync().Result
        Assert.Contains("<Respuesta>OK</Respuesta>", Xml)
        Assert.Contains("<Uno>1</Uno>", Xml)
    End Sub

    <Fact>
    Public Sub LaSincronizacionCopiaLosProcedimientosALaBaseDeLaEstacion()
        Try
            ' The station database is dropped if a previous run left it. The SqlException raised
            ' when it does not exist is ignored.
            Ejecutar("Drop Database I9EST")
        Catch ex As SqlException
        End Try
        Ejecutar("Create Database I9EST")
        ' The procedure stores the number of formats in TMovsReportes, so running it on the
        ' station shows that it was copied there.
        Ejecutar("Create Procedure dbo.I9RepSync @FechaInicial varchar(20), @FechaFinal varchar(20), @Char varchar(20), @Float money As Select Cuantos = Count(*) Into TMovsReportes From TFormatosReportes")
        NuevoFormato("I9 Sincronizado", "SQL", "I9RepSync")
        Dim C As HttpClient = Cliente()
        Dim Pagina As String = Carpeta & "sincronziar_reportes_bd.aspx?BD=I9EST"
        ' Opening the page with BD=I9EST already lists the SQL formats to be copied.
        Dim Html As String = Entrar(C, Pagina).Content.ReadAsStringAsync().Result
        Assert.Contains("I9RepSync", Html)
        ' La estacion no tenia la tabla de formatos: la pagina la crea.
        Assert.Contains("RECIEN SE ACABA DE CREAR LA TABLA", Html)
        Html = Enviar(C, Pagina, Html, "BtnSincronizar", "Sincronizar").Content.ReadAsStringAsync().Result
        Assert.Contains("SINCRONIZACION TERMINADA", Html)

        ' Replace is case-sensitive, so the catalog text in Conexion must match exactly for the
        ' connection to reach the station database.
        Dim Estacion As String = Conexion.Replace("catalog=GARRETEC", "catalog=I9EST")
        Using Conn As New SqlConnection(Estacion)
            Conn.Open()
            ' Select Into returns no result set, so ExecuteScalar reads the count from the Select
            ' that follows it.
            Dim Cmd As New SqlCommand("Exec dbo.I9RepSync '', '', '', 0 Select Cuantos From TMovsReportes", Conn)
            Dim Copiados As Integer = CInt(Cmd.ExecuteScalar())
            Cmd.CommandText = "Select Count(*) From TFormatosReportes Where Procedimiento = 'I9RepSync' and TipoReporte = 'SQL'"
            Assert.Equal(1, CInt(Cmd.ExecuteScalar()))
            ' The synced format is in the station's table, so the copied procedure counts at least
            ' one row.
            Assert.True(Copiados >= 1)
        End Using
        ' Otra vez: borra y vuelve a crear, sin duplicar el formato.
        Html = Enviar(C, Pagina, Html, "BtnSincronizar", "Sincronizar").Content.ReadAsStringAsync().Result
        Assert.Contains("SINCRONIZACION TERMINADA", Html)
        ' The page must show the description exactly twice after the second sync. A duplicated
        ' format would raise the count.
        Assert.Equal(1, Regex.Matches(Html, "I9 Sincronizado").Count - 1)
    End Sub
End Class
