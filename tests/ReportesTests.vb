Imports System.Net.Http
Imports Xunit

' Reportes de ventas y tanques: el visor reporte_dispensarios por tipo de reporte, su
' version Excel, la exportacion de ventas y el listado de archivos de control. Datos propios: NumEs 1,
' productos 501/502, tanque y posicion 51, fechas del 5 de mayo de 2005.
Public Class ReportesTests
    ''' <summary>
    ''' Dates are written day/month/year with hours, so the period runs from 06:00 on 5 May to 06:00
    ''' on 6 May; the 07:00 sale of 6 May falls after the end and the 05:00 stock reading before the
    ''' start.
    ''' </summary>
    Private Const Ini As String = "05/05/2005 06:00"
    Private Const Fin As String = "06/05/2005 06:00"
    ''' <summary>
    ''' Shared by every test of the class, so the seed runs once per test process; it is set before
    ''' the SQL runs, so a seed that throws is not run again.
    ''' </summary>
    Private Shared Sembrado As Boolean

    Private Shared Sub Sembrar()
        If Sembrado Then Return
        Sembrado = True
        ' Clears the rows the period can show (movements and receptions of 5 and 6 May, stock
        ' readings of tank 51) so reruns start from the same totals, and creates products 501/502,
        ' tank 51 and position 51 only when missing.
        Ejecutar("Delete TMovs Where Fecha >= '20050505' and Fecha < '20050507' " & _
                 "Delete TRecepcion Where FechaRecepcion >= '20050505' and FechaRecepcion < '20050507' " & _
                 "Delete TExistenciasTanques Where NumTanque = 51 " & _
                 "If Not Exists (Select * From TProductos Where Producto = 501) Insert TProductos (Producto, Descripcion, Tipo) Values (501, 'Magna I5', 1) " & _
                 "If Not Exists (Select * From TProductos Where Producto = 502) Insert TProductos (Producto, Descripcion, Tipo) Values (502, 'Diesel I5', 1) " & _
                 "If Not Exists (Select * From TTanques Where NumEs = 1 and NumTanque = 51) Insert TTanques (NumEs, NumTanque, Descripcion, Producto) Values (1, 51, 'Tanque I5', 501) " & _
                 "If Not Exists (Select * From TPosCarga Where NumEs = 1 and NumPosCarga = 51) Insert TPosCarga (NumEs, NumPosCarga, Descripcion) Values (1, 51, 'PC I5')")
        ' Shared insert for the sales: @p0 product, @p1 date, @p2 volume, @p3 amount, @p4
        ' totalizer, @p5 the Cancelado value, with price fixed at 20 and position 51; the reports
        ' below count the rows with 0 as sales and take the one with 2 only with Ventas=1.
        Dim Venta As String = "Insert TMovs (NumEs, NumPosCarga, Producto, Fecha, Volumen, Precio, Monto, Totalizador, Cancelado, TipoMov) Values (1, 51, @p0, @p1, @p2, 20, @p3, @p4, @p5, 2)"
        Ejecutar(Venta, 501, New Date(2005, 5, 5, 10, 0, 0), 100, 2000, 1100, 0)
        Ejecutar(Venta, 502, New Date(2005, 5, 5, 11, 0, 0), 50, 1100, 550, 0)
        Ejecutar(Venta, 501, New Date(2005, 5, 5, 12, 0, 0), 10, 200, 1110, 2)      ' cancelada
        Ejecutar(Venta, 501, New Date(2005, 5, 6, 7, 0, 0), 999, 9999, 2109, 0)     ' fuera del periodo
        Ejecutar("Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenRecepcion, FechaRecepcion) Values (1, 51, 'DR', 5000, @p0)", New Date(2005, 5, 5, 8, 0, 0))
        ' The 05:00 reading lies before the period start and the 23:00 one inside it; the
        ' reconciliation expects 10000 as opening and 14850 as closing stock.
        Ejecutar("Insert TExistenciasTanques (NumEs, NumTanque, VolumenTotal, Fecha) Values (1, 51, 10000, @p0)", New Date(2005, 5, 5, 5, 0, 0))
        Ejecutar("Insert TExistenciasTanques (NumEs, NumTanque, VolumenTotal, Fecha) Values (1, 51, 14850, @p0)", New Date(2005, 5, 5, 23, 0, 0))
        ' Tanque 57 de MAGNA (producto 1 del catalogo): documento de 2000 litros y su recepcion de 1990
        Ejecutar("If Not Exists (Select * From TTanques Where NumEs = 1 and NumTanque = 57) Insert TTanques (NumEs, NumTanque, Descripcion, Producto) Values (1, 57, 'Tanque I5 M', 1) " & _
                 "Insert TRecepcion (NumEs, NumTanque, TipoRegistro, FolioDocumento, VolumenDocumentado, FechaRecepcion) Values (1, 57, '0', 5701, 2000, @p0) " & _
                 "Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenRecepcion, FechaRecepcion, NumRelacion) Values (1, 57, 'DR', 1990, @p0, SCOPE_IDENTITY())", New Date(2005, 5, 5, 9, 0, 0))
        ' The cut is found by its description, so its details go first and then the cut itself;
        ' SCOPE_IDENTITY() gives the detail the number of the cut inserted just before in the same
        ' batch. @p0 is 06:00 and @p1 14:00, used as both end and cut date; position 51 goes from
        ' totalizer 1000 to 1100 for 2000 in amount.
        Ejecutar("Delete TCortesTurnoDetalles Where NumCorte in (Select NumCorte From TCortesTurno Where NumEs = 1 and Descripcion = 'Corte I5 5') " & _
                 "Delete TCortesTurno Where NumEs = 1 and Descripcion = 'Corte I5 5' " & _
                 "Insert TCortesTurno (NumEs, Descripcion, FechaInicial, FechaFinal, Fecha) Values (1, 'Corte I5 5', @p0, @p1, @p1) " & _
                 "Insert TCortesTurnoDetalles (NumCorte, NumPosCarga, Monto, Producto1, TotalizadorInicial1, TotalizadorFinal1) Values (SCOPE_IDENTITY(), 51, 2000, 501, 1000, 1100)", New Date(2005, 5, 5, 6, 0, 0), New Date(2005, 5, 5, 14, 0, 0))
        ' This table lives in the GARRETECBAK database, reached with the database..table form; the
        ' fixed NumMov 5509 lets a rerun delete its own row before inserting it again.
        Ejecutar("Delete GARRETECBAK..TMovAuxiliar Where NumMov = 5509 " & _
                 "Insert GARRETECBAK..TMovAuxiliar (NumEs, NumMov, NumPosCarga, Fecha, Descripcion, SiglasEmp, Volumen, Monto) Values (1, 5509, 51, @p0, 'Depurado I5', 'I5B', 12.5, 258.75)", New Date(2005, 5, 5, 10, 0, 0))
    End Sub

    ' Entra y abre la pagina con la cadena de consulta; regresa el texto de la respuesta.
    Private Shared Function Abrir(ByVal Pagina As String, ByVal Consulta As String, Optional ByRef Respuesta As HttpResponseMessage = Nothing) As String
        ' Seeding here means any test that opens a page finds the shared data, whatever order the
        ' tests run in.
        Sembrar()
        Dim C As HttpClient = Cliente()
        ' A new client per call means a new session: it logs in and opens the launcher before
        ' asking for the target page.
        Entrar(C, "/dispensarios/reporte_ventas.aspx")
        ' Respuesta is ByRef so callers can check status and headers; Result blocks until the
        ' request completes. The query string goes out as given, so callers escape their own
        ' values.
        Respuesta = C.GetAsync(Url & Pagina & "?" & Consulta).Result
        Return Respuesta.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>
    ''' Tipo is concatenated right after TipoReporte=, so it can carry extra parameters after the
    ''' number (as in "14&amp;Canceladas=1"); Extra is appended after the dates and must start with
    ''' &amp;.
    ''' </summary>
    Private Shared Function Reporte(ByVal Tipo As String, Optional ByVal Extra As String = "", Optional ByVal Desde As String = Ini, Optional ByVal Hasta As String = Fin) As String
        Dim R As HttpResponseMessage = Nothing
        ' Dates are escaped because they hold a space, slashes and a colon: 05/05/2005 06:00 goes
        ' out as 05%2F05%2F2005%2006%3A00.
        Dim Html As String = Abrir("/dispensarios/reporte_dispensarios.aspx", "TipoReporte=" & Tipo & "&FechaInicial=" & Uri.EscapeDataString(Desde) & "&FechaFinal=" & Uri.EscapeDataString(Hasta) & Extra, R)
        Assert.Equal(Net.HttpStatusCode.OK, R.StatusCode)
        ' Tags become spaces and whitespace runs collapse, so the expected strings below are cell
        ' values separated by single spaces.
        Return Texto(Html)
    End Function

    <Fact>
    Public Sub Lanzador_MuestraLosReportesYLaEstacion()
        Dim C As HttpClient = Cliente()
        Dim T As String = Texto(Entrar(C, "/dispensarios/reporte_ventas.aspx").Content.ReadAsStringAsync().Result)
        Assert.Contains("Resumen de Gasolinera", T)
        Assert.Contains("Reporte Mensual FE", T)
        Assert.Contains("SGA010101AB1", T)
    End Sub

    <Fact>
    Public Sub ResumenDeGasolinera_VentasSinCanceladasYRecepciones()
        Dim T As String = Reporte("0")
        ' Only non-canceled sales count: Magna 100 liters and 2000 in one sale, Diesel 50 liters
        ' and 1100; the 12:00 canceled sale and the 6 May sale stay out.
        Assert.Contains("Magna I5 100.000 $2,000.00 1", T)
        Assert.Contains("Diesel I5 50.000 $1,100.00 1", T)
        ' The 5000 liter reception to tank 51 appears under Magna I5 because that tank holds
        ' product 501.
        Assert.Contains("Magna I5 1 5,000.00", T)
        ' Con Ventas=1 entra tambien la venta cancelada
        Assert.Contains("Magna I5 110.000 $2,200.00 2", Reporte("0", "&Ventas=1"))
    End Sub

    <Fact>
    Public Sub Conciliacion_CalculaExistenciaTeoricaYDiferencia()
        Dim T As String = Reporte("1")
        ' 10000 inicial + 5000 recepcion - 100 ventas = 14900 teorica; final 14850: diferencia -50
        Assert.Contains("Magna I5 10000.000 5000.000 100.000 14900.000 14850.000 -50.000", T)
        ' With Ventas=1 the canceled 10 liters join the sales: 10000 + 5000 − 110 = 14890
        ' theoretical, and 14850 − 14890 = −40.
        Assert.Contains("Magna I5 10000.000 5000.000 110.000 14890.000 14850.000 -40.000", Reporte("1", "&Ventas=1"))
    End Sub

    <Fact>
    Public Sub VentasGeneralYPorPosicion_TotalesPorProducto()
        ' 150 = 100 + 50 liters and 3,100.00 = 2000 + 1100 for the two non-canceled sales; report
        ' 4 limited to position 51 gives the same totals because every seeded sale is at that
        ' position.
        Assert.Contains("150.00 $3,100.00", Reporte("3"))
        Assert.Contains("150.00 $3,100.00", Reporte("4", "&PosCargas=51"))
        ' For position 51 the expected volume of 110 includes the canceled sale; 1110.00 is that
        ' sale's totalizer and 1110 − 1000 = 110.
        Assert.Contains("51 Magna I5 110.000 1000.00 1110.00 110.00 0.00", Reporte("5", "&PosCargas=51"))
    End Sub

    <Fact>
    Public Sub VentasDiariasIEPSYTipoDeVenta()
        ' The daily line carries the period start, 05/05/2005 06:00:00, not the hour of the sale.
        Assert.Contains("05/05/2005 06:00:00 Magna I5 100 2000", Reporte("19"))
        Assert.Contains("Total 3,100.00", Reporte("20"))
        Assert.Contains("Venta normal Magna I5 100.00 $2,000.00", Reporte("21"))
    End Sub

    <Fact>
    Public Sub MovimientosDepuradosYDocumentosDeRecepcion()
        Assert.Contains("1 5509 51 05/05/2005 10:00:00 Depurado I5 I5B 12.500 258.75", Reporte("9"))
        ' Tank 57's document of 2000 liters against its linked reception of 1990 leaves 10.00.
        Assert.Contains("MAGNA 1 2,000.00 1,990.00 10.00", Reporte("18"))
    End Sub

    <Fact>
    Public Sub Existencias_YPeriodoVacio()
        ' The stock report lists the later reading of tank 51, 14850, not the 10000 one.
        Assert.Contains("Tanque I5 Magna I5 14850.000", Reporte("10"))
        Dim R As HttpResponseMessage = Nothing
        ' A 1990 period holds none of the seeded rows, so both empty-period messages appear in the
        ' same page.
        Dim T As String = Texto(Abrir("/dispensarios/reporte_dispensarios.aspx", "TipoReporte=0&FechaInicial=01/01/1990%2006:00&FechaFinal=02/01/1990%2006:00", R))
        Assert.Contains("NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO", T)
        Assert.Contains("NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO", T)
    End Sub

    <Fact>
    Public Sub Excel_RecepcionesComoHojaDeCalculo()
        Dim R As HttpResponseMessage = Nothing
        ' The Excel page also takes NumEs and Consumio; it answers with the spreadsheet media
        ' type, yet its body is text that Texto can flatten.
        Dim T As String = Texto(Abrir("/dispensarios/reporte_dispensarios_excel.aspx", "TipoReporte=2&NumEs=1&Consumio=0&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin), R))
        Assert.Equal("application/vnd.ms-excel", R.Content.Headers.ContentType.MediaType)
        Assert.Contains("51 Tanque I5 Magna I5 5000.000", T)
        ' In the Excel version type 0 shows tank 57's 1,990 liter reception under MAGNA, product 1
        ' of the catalog.
        Assert.Contains("MAGNA 1 1,990.00", Texto(Abrir("/dispensarios/reporte_dispensarios_excel.aspx", "TipoReporte=0&NumEs=1&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin))))
    End Sub

    <Fact>
    Public Sub Exportacion_EscribeLasVentasYSeDescarga()
        Dim Html As String = Abrir("/exportar/exporta.aspx", "FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin))
        ' The export page does not return the file itself; it answers with a script that sets
        ' location to the file's address, which the regex captures.
        Dim M = Text.RegularExpressions.Regex.Match(Html, "location='([^']*)'")
        Assert.True(M.Success, Html)
        ' The captured address may be relative, so it is resolved against the site base before a
        ' new client downloads it.
        Dim Archivo As String = Cliente().GetStringAsync(New Uri(New Uri(Url), M.Groups(1).Value)).Result
        ' Keeping only lines of 5 May drops headers and the 6 May sale: two sales plus the
        ' canceled one give 3.
        Dim Lineas = Archivo.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(L) L.StartsWith("2005-05-05")).ToList()
        Assert.Equal(3, Lineas.Count)   ' incluye la cancelada; la del dia 6 queda fuera
        Assert.Equal("2005-05-05 10:00:00", Lineas(0).Split(","c)(0))
        ' Columns are comma separated; the first is the date and the eighth, index 7, the volume,
        ' 100.00 for the 10:00 sale.
        Assert.Equal("100.00", Lineas(0).Split(","c)(7).Trim())
        Assert.Contains("Fecha Inicial y Final con Formato Incorrecto", Texto(Abrir("/exportar/exporta.aspx", "FechaInicial=x&FechaFinal=y")))
    End Sub

    <Fact>
    Public Sub Exportacion_SinArchivoAvisaYNoDescarga()
        ' The same file the export writes, reached from the test binaries' folder through the
        ' site's www tree.
        Dim Exporta As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "www", "garretec", "temporales", "EXPORTA.txt")
        IO.File.Delete(Exporta)
        ' A directory with the file's name makes the page's write fail, which brings up the error
        ' message; the Finally removes it so later exports can create the file.
        IO.Directory.CreateDirectory(Exporta)
        Try
            Dim Html As String = Abrir("/exportar/exporta.aspx", "FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin))
            Assert.Contains("ERROR AL CREAR EL ARCHIVO", Texto(Html))
            Assert.DoesNotContain("location=", Html)
        Finally
            IO.Directory.Delete(Exporta)
        End Try
    End Sub

    <Fact>
    Public Sub Archivos_ListaLaCarpetaDeControlYSusSubcarpetas()
        ' The test writes into run/controlvolumetrico beside the test assembly's folder, which the
        ' listing page shows under /garretec/archivos/; the folder must already exist, since
        ' WriteAllText does not create it.
        Dim Carpeta As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ReportesTests).Assembly.Location), "..", "run", "controlvolumetrico")
        IO.File.WriteAllText(IO.Path.Combine(Carpeta, "I5prueba.txt"), "I5")
        IO.Directory.CreateDirectory(IO.Path.Combine(Carpeta, "I5sub"))
        IO.File.WriteAllText(IO.Path.Combine(Carpeta, "I5sub", "I5hijo.txt"), "I5")
        Dim Html As String = Abrir("/verarchivos/verarchivos.aspx", "Path=/garretec/archivos/")
        Assert.Contains("href='/garretec/archivos/I5prueba.txt'", Html)
        ' La liga de la subcarpeta lleva diagonales invertidas y se abre
        Assert.Contains("Path=\garretec\archivos\I5sub'", Html)
        Dim Sub1 As String = Abrir("/verarchivos/verarchivos.aspx", "Path=" & Uri.EscapeDataString("\garretec\archivos\I5sub"))
        Assert.Contains("href='/garretec/archivos/I5sub/I5hijo.txt'", Sub1)
        ' Y su liga a la carpeta de arriba
        Dim Arriba As String = Text.RegularExpressions.Regex.Match(Sub1, "Path=([^']*)'").Groups(1).Value
        Assert.Contains("href='/garretec/archivos/I5prueba.txt'", Abrir("/verarchivos/verarchivos.aspx", "Path=" & Uri.EscapeDataString(Arriba)))
        ' Otra carpeta del sitio no se lista
        Assert.DoesNotContain(".dll", Abrir("/verarchivos/verarchivos.aspx", "Path=/garretec/bin/"))
    End Sub

    ' Columnas con punto o en blanco ('No. Tanque', ' ' = Cancelada...) se leen por su nombre completo
    ' (sustituto de DataGrid en stubs/Rejilla). Datos propios del 7 de mayo de 2005.
    <Fact>
    Public Sub ColumnasConPuntoOEnBlanco_MuestranSusRenglones()
        ' The shared seed supplies position 51, product 501 and tank 51 used below.
        Sembrar()
        ' This test's rows are dated 7 May, so its deletes leave the 5–6 May data alone; position
        ' 51 gets product 501 as its first product for the position reports.
        Ejecutar("Delete TMovs Where Fecha >= '20050507' and Fecha < '20050508' Delete TRecepcion Where FechaRecepcion >= '20050507' and FechaRecepcion < '20050508' " & _
                 "Delete TFacturas Where NumSerie = 55 Delete TCortesTurno Where NumEs = 1 and Descripcion = 'Corte I5' " & _
                 "If Not Exists (Select * From TSeriesFact Where NumSerie = 55) Insert TSeriesFact (NumSerie, NumEs, Descripcion) Values (55, 1, 'I5B') " & _
                 "If Not Exists (Select * From TEmpresas Where Siglas = 'I5B') Insert TEmpresas (RazonSocial, Siglas) Values ('Empresa I5', 'I5B') " & _
                 "Update TPosCarga Set Producto1 = 501 Where NumEs = 1 and NumPosCarga = 51")
        Dim F As New Date(2005, 5, 7, 10, 0, 0)
        ' One 40 liter sale at 10:00 with FechaIni set too; its totalizer 3040 matches the cut
        ' detail going from 3000 to 3040.
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, Fecha, FechaIni, Volumen, Precio, Monto, Totalizador, TipoMov) Values (1, 51, 501, @p0, @p0, 40, 20, 800, 3040, 2)", F)
        Ejecutar("Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenRecepcion, FechaRecepcion) Values (1, 51, 'DR', 4321, @p0)", F)
        Ejecutar("Insert TRecepcion (NumEs, NumTanque, TipoRegistro, FolioDocumento, VolumenDocumentado, FechaRecepcion) Values (1, 51, '0', 5518, 3000, @p0)", F)
        ' Insert…Select takes NumEmpresa from the company with siglas I5B, so the invoice ties to
        ' whatever number that company got; it goes in with Cancelada 1, matching the Canceladas=1
        ' request of report 14.
        Ejecutar("Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Monto, TipoFactura, Cancelada) Select 5501, 55, NumEmpresa, @p0, 116, 1, 1 From TEmpresas Where Siglas = 'I5B'", F)
        Ejecutar("Insert TCortesTurno (NumEs, Descripcion, FechaInicial, FechaFinal) Values (1, 'Corte I5', @p0, @p1) " & _
                 "Insert TCortesTurnoDetalles (NumCorte, NumPosCarga, Producto1, TotalizadorInicial1, TotalizadorFinal1) Values (SCOPE_IDENTITY(), 51, 501, 3000, 3040)", F.AddHours(-2), F.AddHours(2))
        Dim Carpeta As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ReportesTests).Assembly.Location), "..", "run", "controlvolumetrico")
        ' The file name holds the day 20050507, and its pipe-separated row carries the values of
        ' the expected line for report 12: 5507, 12.5 liters, price 20, amount 250 and the date.
        IO.File.WriteAllText(IO.Path.Combine(Carpeta, "I51VTA20050507.txt"), "D|1|1|5507|1|2|32011|12.5|20|250|2005-05-07 10:00:00" & vbCrLf)
        ' Dictionary keys must be unique, so the second case for report 2 is written "2 " with a
        ' trailing space; the loop trims it, so both cases ask for report 2 with different
        ' expected text. Other keys carry extra query parameters after the report number.
        Dim Esperado As New Dictionary(Of String, String) From {
            {"2", "No. Tanque Descripcion Producto Volumen Recepcion Fecha Recepcion"}, {"2 ", "51 Tanque I5 Magna I5 4321.000"},
            {"14&Canceladas=1&TTFactura=1&Detallado=1", "I5B 5501"}, {"16", "Magna I5 40.00 40.00 0.00 $0.00 0.00 %"},
            {"17&PosCarga=51", "Magna I5 40.00 3000 3040"}, {"18", "5518 3000.00"}, {"6&Ventas=1", "51 M 3000 3040 40"},
            {"12&Detallado=1", "5507 1 2 Magna 12.50 $20.00 $250.00 07/05/2005 10:00:00"}}
        For Each Caso In Esperado
            ' Every case uses the 7 May period, 06:00 to 06:00 the next day, and no Extra, since
            ' its parameters already sit in the key.
            Dim T As String = Reporte(Caso.Key.Trim(), "", "07/05/2005 06:00", "08/05/2005 06:00")
            ' The message names the failing case and shows the page text.
            Assert.True(T.Contains(Caso.Value), Caso.Key & ": " & T)
        Next
    End Sub

    ' Tipos 4 y 5 con la posicion pasada a las seleccionadas (">>"): la lista la llena el script de la pagina.
    <Fact>
    Public Sub Lanzador_PosicionesSeleccionadasLleganAlReporte()
        Sembrar()
        Dim C As HttpClient = Cliente()
        Dim Html As String = Entrar(C, "/dispensarios/reporte_ventas.aspx").Content.ReadAsStringAsync().Result
        ' Each type is chosen first through a postback, as the list's automatic postback would do,
        ' then the form rendered for that type is submitted.
        For Each Tipo In {"4", "5"}
            ' __EVENTTARGET names the list so the page handles the change of TipoReporte.
            Dim Forma As String = Enviar(C, Html, "__EVENTTARGET", "TipoReporte", "TipoReporte", Tipo).Content.ReadAsStringAsync().Result
            ' PosCargaAut stands in for the list of selected positions that the page script fills
            ' in the browser; dates and hours go in separate fields, hours as four digits.
            Dim R As String = Enviar(C, Forma, "TipoReporte", Tipo, "CFechaInicial", "05/05/2005", "CHoraInicial", "0600", "CFechaFinal", "06/05/2005", "CHoraFinal", "0600", "PosCargaAut", "51", "BtnAceptar", "Aceptar").Content.ReadAsStringAsync().Result
            ' The response embeds the viewer address in script, so its escapes are undone before
            ' looking for the position parameter.
            Assert.Contains("PosCargas=51", Text.RegularExpressions.Regex.Unescape(R))
        Next
    End Sub

    ' Envia el formulario del lanzador con los campos dados (nombre, valor...).
    Private Shared Function Enviar(ByVal C As HttpClient, ByVal Html As String, ByVal ParamArray Campos() As String) As HttpResponseMessage
        ' Fixes the launcher page as target and turns the alternating name/value list into the
        ' changes that the module's Enviar merges into the form's own fields.
        Return Sitio.Enviar(C, "/dispensarios/reporte_ventas.aspx", Html, Pares(Campos))
    End Function

    <Fact>
    Public Sub Lanzador_AbreElVisorYDescargaElReporteMensualFE()
        Sembrar()
        Dim C As HttpClient = Cliente()
        Dim Html As String = Entrar(C, "/dispensarios/reporte_ventas.aspx").Content.ReadAsStringAsync().Result
        Html = Enviar(C, Html, "__EVENTTARGET", "TipoReporte", "TipoReporte", "0").Content.ReadAsStringAsync().Result
        Dim R As String = Enviar(C, Html, "TipoReporte", "0", "CFechaInicial", "05/05/2005", "CHoraInicial", "0600", "CFechaFinal", "06/05/2005", "CHoraFinal", "0600", "BtnAceptar", "Aceptar").Content.ReadAsStringAsync().Result
        ' After Aceptar the launcher opens the viewer with window.open; the regex captures the
        ' address passed to it.
        Dim M = Text.RegularExpressions.Regex.Match(R, "window.open\('([^']*)'")
        Assert.True(M.Success, R)
        ' El visor recibe el tipo y el periodo capturados (su resultado lo prueba ResumenDeGasolinera).
        Assert.StartsWith("/garretec/dispensarios/reporte_dispensarios.aspx?TipoReporte=0&FechaInicial=05/05/2005 06:00&FechaFinal=06/05/2005 06:00&Ventas=", Text.RegularExpressions.Regex.Unescape(M.Groups(1).Value))
        ' Tipo 32: archivo mensual de facturas electronicas del mes pasado, luego su descarga
        Dim Mes As Date = Now.AddMonths(-1)
        ' The invoice is dated the 2nd of last month at 10:00 because report 32 asks for a month
        ' and year; the RFC set on company I5B is what the file line must carry, and the earlier
        ' invoice 5532 of series 55 is deleted so a rerun does not duplicate it.
        Ejecutar("Delete TFacturas Where NumSerie = 55 and NumFactura = 5532 " & _
                 "If Not Exists (Select * From TEmpresas Where Siglas = 'I5B') Insert TEmpresas (RazonSocial, Siglas) Values ('Empresa I5', 'I5B') " & _
                 "Update TEmpresas Set RFC = 'EIC050505I5B' Where Siglas = 'I5B' " & _
                 "Insert TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Monto, SerieElectronica, SerieE, NumFacturaE) Select 5532, 55, NumEmpresa, @p0, 116, 1, 'I5', 5532 From TEmpresas Where Siglas = 'I5B'", New Date(Mes.Year, Mes.Month, 2, 10, 0, 0))
        Html = Enviar(C, Html, "__EVENTTARGET", "TipoReporte", "TipoReporte", "32").Content.ReadAsStringAsync().Result
        ' The month goes without a leading zero, as Month.ToString gives it: May is "5".
        Html = Enviar(C, Html, "TipoReporte", "32", "ddMesFE", Mes.Month.ToString, "ddAnoFE", Mes.Year.ToString, "BtnAceptar", "Aceptar").Content.ReadAsStringAsync().Result
        Assert.Contains("btnDescargarArchivo", Html)
        ' Campos leaves submit buttons out, so the button name is added with any value to make the
        ' postback act as its click.
        Dim Archivo As HttpResponseMessage = Enviar(C, Html, "TipoReporte", "32", "btnDescargarArchivo", "x")
        ' The download name ends with two-digit month and four-digit year, then .txt.
        Assert.EndsWith(Mes.ToString("MMyyyy") & ".txt", Archivo.Content.Headers.GetValues("Content-Disposition").First())
        ' The expected line carries the company RFC, the electronic series, the invoice number,
        ' the issue date day/month/year with time, and the amount 116.00.
        Assert.Contains("|EIC050505I5B|I5|5532|02/" & Mes.ToString("MM/yyyy") & " 10:00:00|116.00|", Archivo.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub ReporteOp_LlenaSusRejillasConLasConsultasDelVisor()
        ' The op viewer puts both product rows together, so Magna and Diesel read as one run of
        ' text.
        Dim T As String = Texto(Abrir("/dispensarios/reporte_dispensarios_op.aspx", "TipoReporte=0&PosCarga=0&Consumio=0&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin)))
        Assert.Contains("Magna I5 100.000 $2,000.00 1 Diesel I5 50.000 $1,100.00 1", T)
        Assert.Contains("Magna I5 1 5,000.00", T)
        ' Tipo again carries any extra parameters; these requests send only the type and the
        ' period.
        Dim Op = Function(Tipo As String) Texto(Abrir("/dispensarios/reporte_dispensarios_op.aspx", "TipoReporte=" & Tipo & "&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin)))
        ' The cut seeded in Sembrar: NumEs 1, position 51, amount 2,000.00, totalizers 1000 to
        ' 1100.
        Assert.Contains("1 51 $2,000.00 Corte I5 5 Magna I5 1000.00 1100.00", Op("6&Ventas="))
        Assert.Contains("MAGNA 1 2000 1990 10", Op("18"))
        ' The dot in the pattern stands for one character between the product name and the volume;
        ' with Ventas empty only the 100 liter sale matches, and with Ventas=1 the canceled 10
        ' liters and 200.00 show too.
        Assert.Matches("Magna I5 . 100\.00 \$2,000\.00", Op("3&Ventas="))
        Assert.Matches("Magna I5 . 10\.00 \$200\.00", Op("3&Ventas=1"))     ' con la cancelada
        Assert.Contains("Total 3,100.00", Op("20"))
        Assert.Contains("1 5509 51 05/05/2005 10:00:00 Depurado I5", Op("9"))
    End Sub

    ' Tipo 11 de la hoja de Excel y del visor op: cambios de estado en dispensarios.
    <Fact>
    Public Sub Excel_CambiosDeEstadoEnDispensarios()
        Sembrar()
        ' The change of state is deleted and inserted by its description, dated 09:00 on 5 May,
        ' inside the period.
        Ejecutar("Delete TEstadosDispensarios Where NumEs = 1 and Descripcion = 'Cambio I5' " & _
                 "Insert TEstadosDispensarios (NumEs, NumDispensario, NumPosCarga, NumManguera, Descripcion, ModoOperacion, Fecha) Values (1, 1, 51, 1, 'Cambio I5', 4, @p0)", New Date(2005, 5, 5, 9, 0, 0))
        Dim Periodo As String = "TipoReporte=11&NumEs=1&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin)
        ' The expected text follows the inserted row: dispensario 1, position 51 by its
        ' description PC I5, hose 1, the description, and the text shown for ModoOperacion 4.
        Assert.Contains("1 Dispensario 1 PC I5 1 Cambio I5 Mantenimiento", Texto(Abrir("/dispensarios/reporte_dispensarios_excel.aspx", Periodo)))
        Assert.Contains("Reporte de Cambio de Estado en Dispensarios", Texto(Abrir("/dispensarios/reporte_dispensarios_op.aspx", Periodo)))
    End Sub

    ' Consumio en blanco vale 0 en el visor, su hoja de Excel y el visor op.
    <Fact>
    Public Sub ConsumioEnBlanco_NoDetieneElReporte()
        ' Periodo sends Consumio present but empty to the Excel and op pages; the viewer gets the
        ' same empty value through Extra.
        Dim Periodo As String = "TipoReporte=3&Consumio=&NumEs=1&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin)
        Assert.Contains("150.00 $3,100.00", Reporte("3", "&Consumio="))
        Assert.Contains("150.00 $3,100.00", Texto(Abrir("/dispensarios/reporte_dispensarios_excel.aspx", Periodo)))
        Assert.Matches("Magna I5 . 100\.00 \$2,000\.00", Texto(Abrir("/dispensarios/reporte_dispensarios_op.aspx", Periodo)))
    End Sub

    ' Resumen de ventas de la hoja de Excel: los productos sin ventas en el periodo salen en 0.
    <Fact>
    Public Sub Excel_ResumenVentasConProductosSinVentas()
        Dim T As String = Texto(Abrir("/dispensarios/reporte_dispensarios_excel.aspx", "TipoReporte=16&NumEs=1&FechaInicial=" & Uri.EscapeDataString(Ini) & "&FechaFinal=" & Uri.EscapeDataString(Fin)))
        Assert.Contains("PREMIUM 0.00 0.00", T)
        ' Magna totals 110, with 100 non-canceled and 10 canceled; 10 / 110 = 9.09 %.
        Assert.Contains("Magna I5 110.00 100.00 10.00 9.09 %", T)
    End Sub
End Class
