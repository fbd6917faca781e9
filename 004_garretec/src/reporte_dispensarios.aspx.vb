Imports System.IO
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Drawing
Imports adminfos

Partial Class reporte_dispensarios
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Builds the station reports for one request. LlenarReporte reads the report type and filters
    ''' from the query string and loads the station header. For each report type it builds a detail
    ''' query (Cadena), bound to the Datos grid, and may build a totals query (Instruccion), bound
    ''' to Totales. A last pass then formats cells, works out derived columns and shows messages
    ''' when nothing was found. The SAT file reports read pipe-delimited files found under a
    ''' configured folder instead. They add per-product counts, volumes and amounts to page fields,
    ''' and TotalesArchivos turns those into the totals grid. One connection serves every query of a
    ''' request, so a temporary table created by one command can be read by the next. Other helpers
    ''' build file search patterns, filter files and records by date, and export the grid.
    ''' </summary>
    Dim VolumenMagna, VolumenPremium, VolumenDiesel, MontoMagna, MontoPremium, MontoDiesel, CuantasMagna, CuantasPremium, CuantasDiesel As Double

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTA: el Diseñador de Web Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Web Forms.  
    'No lo modifique con el editor de código.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Every request, postbacks included, rebuilds the whole report from the query string. No state
    ''' is carried in view state for the grids' contents.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stops the browser and proxies from caching the response, so changing the filters and
        ' reloading always runs the queries again.
        Response.Cache.SetCacheability(HttpCacheability.NoCache)

        LlenarReporte()

    End Sub

    ''' <summary>
    ''' Runs the whole report in a fixed order: open the connection, read the station header, pick
    ''' the queries for TipoReporte, fill Datos and then Totales, work out footer sums, and
    ''' post-process rows. Each failing step sends the user to the configured error page with
    ''' Response.Redirect, which ends the request, so the later steps do not run after a failure.
    ''' </summary>
    Protected Sub LlenarReporte()
        ' Flag passed to the ReporteConciliacionTanquesDispensarios procedure: 2 when all sales
        ' are included and 1 when canceled movements are filtered out.
        Dim Ano As Integer

        ' Totals query for the Totales grid. When it is never assigned it stays Nothing, and VB
        ' treats Nothing = "" as true, so the totals step is skipped for those report types as
        ' well.
        Dim Instruccion As String

        ' Shows the catalog name taken from the session, which is also the initial catalog of the
        ' connection string below.
        LBD.Text = Session("BD")

        Dim Conn As SqlConnection = Nothing
        Dim Comm As New SqlCommand
        Dim Resultado As SqlDataReader = Nothing

        'Suma de cantidades e importes
        Dim TVolumen As Double
        '------------------------------

        Dim Volumen As Double

        ' Holds the SQL being run. It is also passed to the error page so that a failed statement
        ' can be reported.
        Dim Cadena As String = ""

        ' Server, user and password come from Application state and the catalog from the user's
        ' session, so each user reads the database chosen at login.
        Dim CadenaConexion As String = "data source=" & Application("Servidor") _
                       & ";initial catalog=" & Session("BD") _
                       & ";persist security info=True;password=" _
                       & Application("Password") & ";user id=" & _
                       Application("Usuario") & ";packet size=4096"

        ' Each quote is doubled so that the value stays inside the single-quoted SQL literal it is
        ' pasted into. The dates go into the queries as text and are read as day-month-year
        ' because of the Set DateFormat dmy prefix.
        Dim FechaFinal As String = Replace(Request("FechaFinal"), "'", "''")
        Dim FechaInicial As String = Replace(Request("FechaInicial"), "'", "''")
        Dim EmpresaInicial As String = Replace(Request("EmpresaInicial"), "'", "''")
        Dim EmpresaFinal As String = Replace(Request("EmpresaFinal"), "'", "''")
        ' SoloNumeros keeps only digits and commas, so the position list can be pasted into
        ' "NumPosCarga in (...)". For example, "1,2,5" passes through unchanged.
        Dim PosCargas As String = SoloNumeros(Request("PosCargas"))
        Dim PosCarga As String = SoloNumeros(Request("PosCarga"))
        ' A digit string used directly as the upper bound in "Cancelada <= n". With 0 the invoice
        ' reports list only invoices that are not canceled.
        Dim Canceladas As String = SoloNumeros(Request("Canceladas"))
        Dim Consumio As Double
        ' Set only when the field is present. The implicit string-to-Double conversion then
        ' applies, and with no value the threshold stays 0.
        If Request("Consumio") <> "" Then Consumio = Request("Consumio")
        ' Comma list of invoice types, used as "TipoFactura in (...)" by the invoice report.
        Dim TipoTTFactura As String = SoloNumeros(Request("TTFactura"))
        ' Sale types 6 and 7 are left out of the sales queries that add "TipoVenta not in (6,7)".
        Dim TipoVentasSAT As String = "6,7"
        ' CInt of a missing query value (Nothing) gives 0. MesFE and AnoFE are used only by the
        ' monthly file export for report type 32.
        Dim MesFE As Integer = CInt(Request("MesFE"))
        Dim AnoFE As Integer = CInt(Request("AnoFE"))

        ' The period label is HTML-encoded because it repeats raw request text. Report 1 later
        ' replaces it with the dates from its first row.
        LPeriodo.Text = HttpUtility.HtmlEncode(FechaInicial & " a " & FechaFinal)
        ' The issue time is the server clock at the moment the report is built, formatted by
        ' Fechas.FechaHora.
        LFechaEmision.Text = Fechas.FechaHora(Now)

        Dim Detallado As Boolean
        ' Only "1" turns on detail. For the file and invoice reports, any other value hides the
        ' Datos grid and leaves just the totals.
        If Request("Detallado") = "1" Then
            Detallado = True
        Else
            Detallado = False
        End If

        Dim CadenaVentas As String
        ' Ventas=1 includes every movement, canceled ones too. Otherwise the fragment "Cancelado
        ' <= 1 and " is inserted into the WHERE clauses. It ends in "and " so it can sit directly
        ' before the next condition. Titles of filtered reports are shown in quotes so that the
        ' two views can be told apart.
        If Request("Ventas") = "1" Then
            CadenaVentas = ""
            Ano = 2
        Else
            CadenaVentas = " Cancelado <= 1 and "
            Ano = 1
        End If

        ' With no upper company bound, "zzzzz" is used so that "Siglas Between" takes in the whole
        ' range of letter codes.
        If EmpresaFinal = "" Then
            EmpresaFinal = "zzzzz"
        End If

        ' With no lower bound, "0" is used, which sorts before letters, so codes from there up to
        ' the upper bound are included.
        If EmpresaInicial = "" Then
            EmpresaInicial = "0"
        End If

        ' The connection opened here stays open for all later commands and adapter fills.
        ' SqlDataAdapter.Fill leaves an already open connection open, which keeps temporary tables
        ' such as #TMovsCorte alive between statements.
        Try
            Conn = New SqlConnection(CadenaConexion)

            Conn.Open()

            Comm.Connection = Conn


        Catch

            ' On connection failure, redirects with back=-1, err=0 and the server and database in
            ' the ref text. Response.Redirect ends the request here.
            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))

        End Try

        Try
            ' Reads the station header for the session's NumEs. The state description is appended
            ' directly to the city text.
            Cadena = "Select RazonSocial, IVA, Siglas, RFC, ClavePemex, " & _
            "Direccion=LTrim(RTrim(Direccion))+' Col. '+Colonia, Ciudad=Ciudad+(Select Descripcion From TEstados Where Estado = TEstaciones.Estado), " & _
            "Telefono, Fax, Iva From TEstaciones Where NumEs = " & Session("NumEs").ToString

            Comm.CommandText = Cadena
            Resultado = Comm.ExecuteReader()

            ' Only the first row returned is used. If NumEs matches no station, reading the
            ' columns fails and the Catch redirects to the error page.
            Resultado.Read()
            LRazonSocial.Text = Resultado("RazonSocial")
            LSiglas.Text = Resultado("Siglas")
            LDireccion.Text = Resultado("Direccion")
            LCiudad.Text = Resultado("Ciudad")
            LTelefono.Text = Resultado("Telefono")
            ' LIVA holds the station's tax rate as text. The IEPS report later divides it by 100
            ' when it splits amounts.
            LIVA.Text = Resultado("IVA")
            LFax.Text = Resultado("Fax")
            LRFC.Text = Resultado("RFC")
            ' Stored in the session because the invoice queries (14 and 15) put this rate into
            ' their SQL to split totals into subtotal and tax.
            Session("IVA") = Resultado("Iva")

            ' The reader must be closed before the same connection runs another command. A
            ' SqlConnection allows only one open reader at a time unless MARS is enabled.
            Resultado.Close()

        Catch

            Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))

        End Try

        ' Report 9 reads TMovAuxiliar from the fixed GarretecBak catalog. The shared connection is
        ' closed, pointed at that catalog and reopened, and any error in doing so is ignored.
        If Request("TipoReporte") = "9" Then
            CadenaConexion = "data source=" & Application("Servidor") _
                           & ";initial catalog=GarretecBak;persist security info=True;password=" _
                           & Application("Password") & ";user id=" & _
                           Application("Usuario") & ";packet size=4096"
            Try
                Conn.Close()
                Conn.ConnectionString = CadenaConexion
                Conn.Open()
            Catch
            End Try
        End If

        ' Each case sets Cadena (detail for Datos) and Instruccion (totals for Totales) and sets
        ' the titles. A case that binds grids itself empties both strings so the generic fill step
        ' does nothing. Almost every query starts with "Set DateFormat dmy" so that the pasted
        ' date strings are read as day/month/year.
        Select Case Request("TipoReporte")
            Case "0"
                ' Sales per product at positions above 0, with sale types 6 and 7 left out. Str(x,
                ' 9, 3) turns the sums into right-aligned fixed-width text, which the grid shows
                ' as is.
                Cadena = "Set DateFormat dmy " & _
                      "Select TProductos.Descripcion as Producto, " & _
                      "Volumen=Str(Sum(Volumen), 9, 3), " & _
                      "Monto  =Str(Sum(Monto), 9, 2), " & _
                      "Count(*) as NoVentas " & _
                      "From TMovs, TProductos " & _
                      "Where 	TMovs.Producto = TProductos.Producto and " & _
                      "Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                      "NumPosCarga > 0 and " & _
                      CadenaVentas & _
                      "   TipoVenta not in (" & TipoVentasSAT & ") and " & _
                      "NumEs = " & Session("NumEs").ToString & _
                      " Group By TProductos.Descripcion, TProductos.Producto " & _
                      "Order By TProductos.Producto"

                ' Receptions per product, taking only 'DR' rows of TRecepcion joined through the
                ' tank to its product. Monto, VolDocumentado and Dif are constant 1 columns so the
                ' result has the same column names as the other totals queries bound to Totales.
                Instruccion = "Set DateFormat dmy " & _
                             "SELECT 	TProductos.Descripcion as Producto, " & _
                             "Sum(TRecepcion.VolumenRecepcion) as Volumen, " & _
                             "Count(*) as NumRecepciones, " & _
                             "Monto = 1, " & _
                             "VolDocumentado = 1, " & _
                             "Dif = 1 " & _
                             "FROM TRecepcion INNER JOIN " & _
                             "TTanques ON TRecepcion.NumEs = TTanques.NumEs AND " & _
                             "TRecepcion.NumTanque = TTanques.NumTanque INNER JOIN " & _
                             "TProductos ON TTanques.Producto = TProductos.Producto " & _
                             "Where TRecepcion.FechaRecepcion Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                             "TRecepcion.NumEs = " & Session("NumEs").ToString & " and " & _
                             "TRecepcion.TipoRegistro = 'DR' " & _
                             "Group By TProductos.Descripcion"

                Titulo1.Text = "Total de Ventas"
                Titulo2.Text = "Total de Recepciones"

                ' An empty CadenaVentas means all sales, so the title is plain. With the
                ' cancellation filter the same title is wrapped in double quotes.
                Select Case CadenaVentas
                    Case ""
                        Titulo.Text = "Resumen de Gasolinera"
                    Case Else
                        Titulo.Text = """Resumen de Gasolinera"""

                End Select

            Case "1"
                ' Reconciliation comes from a stored procedure that takes the station, the two
                ' dates and the Ano flag (2 with canceled sales, 1 without). It has no totals
                ' query, so Instruccion stays Nothing and the totals step is skipped.
                Cadena = "Set DateFormat dmy " & _
                         "Exec ReporteConciliacionTanquesDispensarios " & _
                          Session("NumEs").ToString & ", '" & _
                          FechaInicial & "', '" & _
                          FechaFinal & "', " & _
                          Ano.ToString


                Select Case CadenaVentas
                    Case ""
                        Titulo.Text = "Conciliacion Tanques Dispensarios"
                    Case Else
                        Titulo.Text = """Conciliacion Tanques Dispensarios"""
                End Select

                Titulo1.Text = "Entradas y Salidas"

            ' The summary is built in memory by ResumenVentas and bound here. Cadena and
            ' Instruccion are emptied so the generic fill below does not replace it.
            Case "16"
                Cadena = ""
                Instruccion = ""
                Titulo1.Text = "Resumen Ventas"
                Datos.DataSource = ResumenVentas(FechaInicial, FechaFinal)
                Datos.DataBind()

            Case "2"
                ' Lists 'DR' reception rows. The tank description and the product are looked up by
                ' correlated subqueries, through the tank's product code. Datos cells 7 and 8 are
                ' later formatted as dates.
                Cadena = "Set DateFormat dmy " & _
                         "Select 	NoRec=NumRecepcion, " & _
                         "'No. Tanque'=NumTanque, " & _
                         "Descripcion=(Select Descripcion From TTanques Where NumTanque = TRecepcion.NumTanque and NumEs = TRecepcion.NumEs), " & _
                         "Producto=(Select Descripcion From TProductos Where Producto = " & _
                         "(Select Producto From TTanques Where NumTanque = TRecepcion.NumTanque and NumEs = TRecepcion.NumEs)), " & _
                         "'Volumen Recepcion'=Str(VolumenRecepcion, 9, 3), " & _
                         "'Fecha Recepcion'=FechaRecepcion " & _
                         "From TRecepcion " & _
                         "Where TRecepcion.FechaRecepcion Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumEs = " & Session("NumEs").ToString & " and " & _
                         "TipoRegistro = 'DR' " & _
                         "Order by FechaRecepcion"

                ' Same per-product reception totals as report 0, with the constant columns in a
                ' different order. Binding goes by column name.
                Instruccion = "Set DateFormat dmy " & _
                              "SELECT 	TProductos.Descripcion as Producto, " & _
                              "Sum(TRecepcion.VolumenRecepcion) as Volumen, " & _
                              "VolDocumentado = 1, " & _
                              "Dif = 1, " & _
                              "Count(*) as NumRecepciones, " & _
                              "Monto = 1 " & _
                              "FROM         TRecepcion INNER JOIN " & _
                              "TTanques ON TRecepcion.NumEs = TTanques.NumEs AND " & _
                              "TRecepcion.NumTanque = TTanques.NumTanque INNER JOIN " & _
                              "TProductos ON TTanques.Producto = TProductos.Producto " & _
                              "Where TRecepcion.FechaRecepcion Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                              "TRecepcion.NumEs = " & Session("NumEs").ToString & " and " & _
                              "TipoRegistro = 'DR' " & _
                              " Group By TProductos.Descripcion "

                Titulo.Text = "Recepciones en Tanques"

                Titulo1.Text = "Recepciones"
                Titulo2.Text = "Total de Recepciones"
            Case "18"
                ' Lists reception header rows (TipoRegistro '0'). For each header, the related
                ' 'DD' document rows and 'DR' reception rows are found through NumRelacion and
                ' their volumes added to the header's own. The product comes from the first
                ' related row's tank, or from the header's own tank when there is none. Diferencia
                ' is a constant 1 that CreateDataSourceRecepciones overwrites with documented
                ' minus received.
                Cadena = "Set DateFormat dmy " & _
                         "Select NoRec=NumRecepcion, " & _
                         "Producto=isnull((Select Descripcion From TProductos Where Producto = " & _
                         "	(Select Producto From TTanques Where NumTanque = " & _
                         "	(Select Top 1 NumTanque From TRecepcion as TR1 Where(TR1.NumRelacion = TRecepcion.NumRecepcion) ))), " & _
                         "	(Select Descripcion From TProductos Where Producto = " & _
                         "	(Select Producto From TTanques Where(NumTanque = TRecepcion.NumTanque) ))), " & _
                         "'Folio Doc.'=Str(isnull((Select Top 1 FolioDocumento From TRecepcion as TR1 Where TR1.NumRelacion = TRecepcion.NumRecepcion and TR1.TipoRegistro = 'DD'),FolioDocumento), 9, 0), " & _
                         "'Volumen Documentado'=Str(isnull((Select Sum(VolumenDocumentado) From TRecepcion as TR1 Where TR1.NumRelacion = TRecepcion.NumRecepcion and TR1.TipoRegistro = 'DD'),0)+VolumenDocumentado, 9, 2), " & _
                         "'Volumen Recepcion'=Str(isnull((Select Sum(VolumenRecepcion) From TRecepcion as TR1 Where TR1.NumRelacion = TRecepcion.NumRecepcion and TR1.TipoRegistro = 'DR'),0)+VolumenRecepcion, 9, 2), " & _
                         "Diferencia = 1, " & _
                         "'Fecha' = Convert(Char(16), FechaRecepcion, 21) " & _
                         "From TRecepcion " & _
                         "Where TRecepcion.FechaRecepcion Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumEs = " & Session("NumEs").ToString & "and " & _
                         "TipoRegistro = '0' " & _
                         "Order by FechaRecepcion"

                ' Report 18 has no SQL totals. Its Totales grid is built from the Datos rows by
                ' CreateDataSourceRecepciones in the last pass.
                Instruccion = ""

                Titulo.Text = "Documentos de Recepciones"

                Titulo1.Text = "Documentos de Recepciones"
                Titulo2.Text = "Total de Documentos de Recepciones"
            Case "10"

                ' Tank stock readings for the station in the period, with tank and product
                ' descriptions from correlated subqueries.
                Cadena = "Set DateFormat dmy " & _
                         "Select 	NoExis=NumMovTanque, " & _
                         "NoEs=NumEs, " & _
                         "NoTanque=NumTanque, " & _
                         "Descripcion=(Select Descripcion From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs), " & _
                         "Producto=(Select Descripcion From TProductos Where Producto = " & _
                         "(Select Producto From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs)), " & _
                         "'Volumen Total'=Str(VolumenTotal, 9, 3), " & _
                         "'Temperatura'=Str(Temperatura, 5, 2), " & _
                         "'Fecha'=Fecha " & _
                         "From TExistenciasTanques " & _
                         "Where 	Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumEs = " & Session("NumEs").ToString & " Order by Fecha"

                ' The totals give the average (AVG), not the sum, of VolumenTotal per product.
                ' That is why the subtitle reads "Promedio de Existencias".
                Instruccion = "Set DateFormat dmy " & _
                              "SELECT 	TProductos.Descripcion as Producto, " & _
                              "AVG(TExistenciasTanques.VolumenTotal) as Volumen, " & _
                              "Count(*) as NumRecepciones, " & _
                              "Monto = 1, " & _
                              "VolDocumentado = 1, " & _
                              "Dif = 1 " & _
                              "FROM TExistenciasTanques INNER JOIN " & _
                              "TTanques ON TExistenciasTanques.NumEs = TTanques.NumEs AND " & _
                              "TExistenciasTanques.NumTanque = TTanques.NumTanque INNER JOIN " & _
                              "TProductos ON TTanques.Producto = TProductos.Producto " & _
                              "Where 	TExistenciasTanques.Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                              "TExistenciasTanques.NumEs = " & Session("NumEs").ToString & " Group By TProductos.Descripcion "

                Titulo.Text = "Existencia en Tanques"
                Titulo1.Text = "Existencias"
                Titulo2.Text = "Promedio de Existencias"

            Case "3"

                ' Sale-by-sale list with product and sale-type descriptions. It uses the same
                ' position, cancellation and sale-type filters as report 0.
                Cadena = "Set DateFormat dmy " & _
                         "Select	NoMov=NumMov, " & _
                         "Fecha, " & _
                         "NoEs=NumEs, " & _
                         "PC=NumPosCarga, " & _
                         "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                         "TipoVenta=(Select Descripcion From TTipoVenta Where TipoVenta = TMovs.TipoVenta), " & _
                         "Descripcion, " & _
                         "Volumen=Str(Volumen, 9, 2), " & _
                         "Monto=Str(Monto, 9, 2) " & _
                         "From TMovs " & _
                         "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumPosCarga > 0 and " & _
                         CadenaVentas & _
                         " TipoVenta not in (" & TipoVentasSAT & ") and " & _
                         " NumEs = " & Session("NumEs") & _
                         " Order By Fecha"

                ' Volume and amount per product code, filtered the same way as the detail above,
                ' so the footer totals match the listed sales.
                Instruccion = "Set DateFormat dmy " & _
                              "Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                              "Sum(Volumen) as Volumen, " & _
                              "Sum(Monto) as Monto, " & _
                              "NumRecepciones = 1, " & _
                              "VolDocumentado = 1, " & _
                              "Dif = 1 " & _
                              "From TMovs " & _
                              "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' " & _
                              "and NumPosCarga > 0 and " & _
                              CadenaVentas & _
                              " TipoVenta not in (" & TipoVentasSAT & ") and " & _
                              " NumEs = " & Session("NumEs") & _
                              " Group By Producto Order By Producto"

                Select Case CadenaVentas
                    Case ""
                        Titulo.Text = "Reporte de Ventas en General"
                    Case Else
                        Titulo.Text = """Reporte de Ventas en General"""
                End Select
                Titulo1.Text = "Ventas"
                Titulo2.Text = "Total de Ventas por Producto"

            Case "20"
                ' Sales grouped by IEPS rate and product. Only products of Tipo 1, movement types
                ' 2 and 3, and non-canceled (Cancelado <= 1) rows are taken, whatever the Ventas
                ' flag. TotalIEPS, SubTotal and IVA are constant 1 columns whose cells are
                ' overwritten with computed values in the last pass.
                Cadena = "Set DateFormat dmy " & _
                         "SELECT TProductos.Descripcion, " & _
                         "TMovs.IEPS, " & _
                         "Volumen = Sum(TMovs.Volumen), " & _
                         "TotalIEPS = 1, " & _
                         "SubTotal = 1, " & _
                         "IVA = 1, " & _
                         "Monto = Sum(TMovs.Monto) " & _
                         "FROM 	TMovs INNER JOIN TProductos ON TMovs.Producto = TProductos.Producto  " & _
                         "WHERE	TProductos.Producto > 0 AND " & _
                         "TProductos.Tipo = 1 AND " & _
                         "TMovs.NumPosCarga > 0 AND " & _
                         "TMovs.Cancelado <= 1 AND " & _
                         "TMovs.TipoMov in (2, 3) AND " & _
                         " TipoVenta not in (" & TipoVentasSAT & ") and " & _
                         "TMovs.NumES = " & Session("NumEs") & " AND " & _
                         "TMovs.Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' " & _
                         "GROUP BY TMovs.IEPS, TProductos.Descripcion " & _
                         "ORDER BY TMovs.IEPS"

                Instruccion = ""

                Titulo1.Text = "Resumen de Ventas con IEPS"
                Titulo2.Text = ""

            Case "19"

                ' The VentasDiarias procedure fills the tventasdiarias table for the two dates,
                ' and the table is then read whole. The procedure must run before the SELECT below
                ' is filled.
                Cadena = "Set DateFormat dmy " & _
                         "Exec VentasDiarias '" & FechaInicial & "', '" & FechaFinal & "'"

                Comm.CommandText = Cadena
                Comm.ExecuteNonQuery()

                Cadena = "Select 	* " & _
                         "From tventasdiarias"

                Titulo1.Text = "Reporte de Ventas Diarias"

            Case "21"

                ' Volume and amount per sale type and product. The date filter here is half-open:
                ' Fecha >= initial and Fecha < final.
                Cadena = "Set DateFormat dmy " & _
                         "SELECT 	TTipoVenta.Descripcion, " & _
                         "TProductos.Descripcion, " & _
                         "Sum(TMovs.Volumen) as Volumen, " & _
                         "Sum(TMovs.Monto) as Monto  " & _
                         "FROM   TProductos, TMovs, TTipoVenta " & _
                         "WHERE	TProductos.Producto = TMovs.Producto and TMovs.TipoVenta = TTipoVenta.TipoVenta and " & _
                         "TMovs.Fecha >= '" & FechaInicial & "' AND " & _
                         "TMovs.Fecha <  '" & FechaFinal & "' AND " & _
                         "TProductos.Producto > 0 AND " & _
                         CadenaVentas & " " & _
                         "TMovs.NumES = " & Session("NumEs") & " AND " & _
                         "TMovs.NumPosCarga > 0 " & _
                         "Group By TTipoVenta.Descripcion,  " & _
                         "TProductos.Descripcion " & _
                         "ORDER BY TTipoVenta.Descripcion, " & _
                         "TProductos.Descripcion "

                Instruccion = ""

                Titulo2.Text = ""

                Select Case CadenaVentas
                    Case ""
                        Titulo1.Text = "Resumen de Ventas Tipo Venta"
                    Case Else
                        Titulo1.Text = """Resumen de Ventas Tipo Venta"""
                End Select

            Case "4"


                ' Sales per position, product and station for the positions listed in PosCargas.
                ' The list is pasted inside "in (...)" after SoloNumeros has reduced it to digits
                ' and commas.
                Cadena = "Set DateFormat dmy " & _
                         "Select NoEs=NumEs, " & _
                         "PC=NumPosCarga, " & _
                         "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                         "Volumen=Str(Sum(Volumen), 9, 3), " & _
                         "Sum(Monto) as Monto, " & _
                         "Count(*) as NoVentas " & _
                         "From TMovs " & _
                         "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumPosCarga in (" & PosCargas & ") and " & _
                         CadenaVentas & _
                         " TipoVenta not in (" & TipoVentasSAT & ") and " & _
                         " NumEs = " & Session("NumEs") & _
                         " Group By NumPosCarga, Producto, NumEs " & _
                         " Order By NumPosCarga"


                ' Per-product totals over the same positions and filters as the detail.
                Instruccion = "Set DateFormat dmy " & _
                              "Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                              "Sum(Volumen) as Volumen, " & _
                              "Sum(Monto) as Monto, " & _
                              "NumRecepciones = 1, " & _
                              "VolDocumentado = 1, " & _
                              "Dif = 1 " & _
                              "From TMovs " & _
                              "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' " & _
                              "and NumPosCarga in (" & PosCargas & ") " & _
                              "and " & _
                              CadenaVentas & _
                              " TipoVenta not in (" & TipoVentasSAT & ") and " & _
                              " NumEs = " & Session("NumEs") & _
                              " Group By Producto Order By Producto"

                Select Case CadenaVentas
                    Case ""
                        Titulo.Text = "Reporte de Ventas Por Posicion de Carga"
                    Case Else
                        Titulo.Text = """Reporte de Ventas Por Posicion de Carga"""
                End Select

                Titulo1.Text = "Posiciones de Carga"
                Titulo2.Text = "Total de Ventas por Producto"
            Case "17"

                ' Movements of a single position. 'Tot. Ant' is the totalizer before the sale
                ' (Totalizador minus Volumen). Rows are ordered by product and then date, so the
                ' last pass can compare each row with the one before it.
                Cadena = "Set DateFormat dmy " & _
                         "Select	NoMov=NumMov, " & _
                         "FechaIni, " & _
                         "Fecha, " & _
                         "PC=NumPosCarga, " & _
                         "Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                         "Volumen=Str(Volumen, 9, 2), " & _
                         "'Tot. Ant'=Totalizador-Volumen, " & _
                         "'Tot.'=Totalizador " & _
                         "From TMovs " & _
                         "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumPosCarga = " & PosCarga & " and " & _
                         " NumEs = " & Session("NumEs") & _
                         " Order By Producto, Fecha"

                ' Per-product totals for that one position. No cancellation or sale-type filter is
                ' added here.
                Instruccion = "Set DateFormat dmy " & _
                              "Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
                              "Sum(Volumen) as Volumen, " & _
                              "Sum(Monto) as Monto, " & _
                              "NumRecepciones = 1, " & _
                              "VolDocumentado = 1, " & _
                              "Dif = 1 " & _
                              "From TMovs " & _
                              "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' " & _
                              "and NumPosCarga = " & PosCarga & " and " & _
                              " NumEs = " & Session("NumEs") & _
                              " Group By Producto Order By Producto"

                Titulo.Text = "Reporte por Posicion de Carga"
                Titulo1.Text = "Ventas"
                Titulo2.Text = "Total de Ventas por Producto"

            Case "5"

                ' Reads the totalizers per position and product. The start reading is the smallest
                ' Totalizador-Volumen and the end reading is the largest Totalizador, and
                ' 'Diferencias' compares their gap with the recorded volume. Example: sales of 10
                ' and 15 with totalizers 110 and 125 give a start of min(100, 110) = 100 and an
                ' end of 125. The gap of 25 equals the 25 sold, so the difference is 0. Rows with
                ' Totalizador 0 are left out.
                Cadena = "Set DateFormat dmy " & _
                         "Select NoEs=NumEs, " & _
                         "PC=NumPosCarga, " & _
                         "TProductos.Descripcion, " & _
                         "'Ventas Registradas'=Str(Sum(Volumen), 9, 3), " & _
                         "'Totalizador Inicial'=Str(Min(Totalizador-Volumen), 12, 2), " & _
                         "'Totalizador Final'=Str(Max(Totalizador), 12 , 2), " & _
                         "'Diferencia Totalizadores'=Str(Max(Totalizador)-Min(Totalizador-Volumen), 10, 2), " & _
                         "'Diferencias'=Str(Abs(Sum(Volumen)-(Max(Totalizador)-Min(Totalizador-Volumen))), 12, 2) " & _
                         "From TMovs, TProductos " & _
                         "Where 	TMovs.Producto = TProductos.Producto and " & _
                         "Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and " & _
                         "NumPosCarga in (" & PosCargas & ") and " & _
                         "NumEs = " & Session("NumEs").ToString & " and " & _
                         "Totalizador > 0 " & _
                         "Group By NumPosCarga, TProductos.Descripcion, NumEs " & _
                         "Order By NumPosCarga"

                Titulo.Text = "Reporte de Totalizadores"
                Titulo1.Text = "Totalizadores de Posiciones de Carga"

            Case "6"

                ' Copies the movements of every shift cut that ended in the period into the
                ' session temp table #TMovsCorte. Both queries that follow and the totals query
                ' read that table, so it must be created first and the same open connection
                ' reused.
                Cadena = "Set DateFormat dmy " & _
                         "Select Volumen, " & _
                         "Monto, " & _
                         "NumPosCarga, " & _
                         "NumCorte, " & _
                         "Producto, " & _
                         "Cancelado into #TMovsCorte " & _
                         "From TMovs " & _
                         "WHERE     NumCorte in (Select NumCorte From TCortesTurno " & _
                         "Where FechaFinal Between '" & FechaInicial & "' and '" & FechaFinal & "' and NumEs = " & Session("NumEs").ToString & ") "

                Comm.CommandText = Cadena
                Comm.ExecuteNonQuery()

                If Request("Ventas") = "1" Then

                    ' With all sales, each row takes the start and end totalizers from whichever
                    ' of the cut detail's three product slots matches the row's product, falling
                    ' back to slot 3. 'Dif Tot.' is a constant 0 that the last pass replaces with
                    ' end minus start. Volume and amount are summed from #TMovsCorte for that cut,
                    ' position and product.
                    Cadena = "Set Dateformat DMY " & _
                    "SELECT     TCortesTurnoDetalles.NumCorte, TPosCarga.NumPosCarga AS PC, Left(TProductos.Descripcion,1) AS Prod, " & _
                    "CASE WHEN tproductos.producto = tcortesturnodetalles.producto1 THEN str(tcortesturnodetalles.totalizadorinicial1,20,0) ELSE " & _
                    "CASE WHEN tproductos.producto = tcortesturnodetalles.producto2 THEN str(tcortesturnodetalles.totalizadorinicial2, 20, 0) ELSE str(tcortesturnodetalles.totalizadorinicial3, 20, 0) END END AS 'Tot. Inicial', " & _
                    "CASE WHEN tproductos.producto = tcortesturnodetalles.producto1 THEN str(tcortesturnodetalles.totalizadorfinal1, 20,0) ELSE " & _
                    "CASE WHEN tproductos.producto = tcortesturnodetalles.producto2 then str(tcortesturnodetalles.totalizadorfinal2, 20, 0) else str(tcortesturnodetalles.totalizadorfinal3, 20, 0) END END AS 'Tot. Final', " & _
                    "'Dif Tot.' = 0, " & _
                    "ISNULL ((SELECT     SUM(Volumen) AS Expr1 FROM #TMovsCorte WHERE     (NumCorte = TCortesTurnoDetalles.NumCorte) " & _
                        "AND (NumPosCarga = TPosCarga.NumPosCarga) AND (Producto = TProductos.Producto)), 0) AS Volumen, " & _
                    "ISNULL ((SELECT     SUM(Monto) AS Expr1 FROM         #TMovsCorte AS TMovs_1 WHERE     (NumCorte = TCortesTurnoDetalles.NumCorte) " & _
                        "AND (NumPosCarga = TPosCarga.NumPosCarga) AND (Producto = TProductos.Producto)), 0) AS Monto, " & _
                    "TCortesTurno.FechaInicial, TCortesTurno.FechaFinal " & _
                    "FROM         TPosCarga INNER JOIN " & _
                    "TProductos ON TPosCarga.Producto1 = TProductos.Producto OR " & _
                    "TPosCarga.Producto2 = TProductos.Producto OR " & _
                    "TPosCarga.Producto3 = TProductos.Producto INNER JOIN " & _
                    "TCortesTurnoDetalles ON " & _
                    "TPosCarga.NumPosCarga = TCortesTurnoDetalles.NumPosCarga INNER JOIN " & _
                    "TCortesTurno ON TCortesTurnoDetalles.NumCorte = TCortesTurno.NumCorte " & _
                    "WHERE     TCortesTurnoDetalles.NumCorte in (Select NumCorte From TCortesTurno " & _
                    "Where FechaFinal Between '" & FechaInicial & "' and '" & FechaFinal & "' and NumEs = " & Session("NumEs").ToString & ") " & _
                    "GROUP BY TPosCarga.NumPosCarga, " & _
                      "TProductos.Descripcion, TProductos.Producto, TCortesTurnoDetalles.NumCorte, " & _
                      "TCortesTurno.FechaInicial, " & _
                      "TCortesTurno.FechaFinal, " & _
                      "TCortesTurnoDetalles.TotalizadorInicial1, " & _
                      "TCortesTurnoDetalles.TotalizadorInicial2, " & _
                      "TCortesTurnoDetalles.TotalizadorInicial3, " & _
                      "TCortesTurnoDetalles.Producto1, " & _
                      "TCortesTurnoDetalles.Producto2, " & _
                      "TCortesTurnoDetalles.Producto3, " & _
                      "TCortesTurnoDetalles.TotalizadorFinal1, " & _
                      "TCortesTurnoDetalles.TotalizadorFinal2, " & _
                      "TCortesTurnoDetalles.TotalizadorFinal3 " & _
                    "HAVING      (TPosCarga.NumPosCarga > 0) AND (TProductos.Producto > 0) " & _
                    "ORDER BY TCortesTurnoDetalles.NumCorte, PC, Prod "

                Else
                    ' Without all sales, the cancellation fragment is placed inside each
                    ' subquery's WHERE, so volume and amount per cut, position and product add up
                    ' only the filtered movements. No totalizer columns are returned in this
                    ' branch.
                    Cadena = "sET dATEFORMAT dmy " & _
                    "SELECT     TCortesTurnoDetalles.NumCorte, PC = TPosCarga.NumPosCarga, Producto = TProductos.Descripcion, " & _
                    "ISNULL((SELECT     SUM(vOLUMEN) AS Expr1  FROM #TMovsCorte WHERE     (" & CadenaVentas & " NumCorte = TCortesTurnoDetalles.NumCorte) " & _
                        "AND (NumPosCarga = TPosCarga.NumPosCarga) AND (Producto = TProductos.Producto)), 0) AS Volumen, " & _
                    "ISNULL ((SELECT     SUM(MONTO) AS Expr1 " & _
                    "FROM         #TMovsCorte AS TMovs_1 " & _
                    "WHERE     (" & CadenaVentas & " NumCorte = TCortesTurnoDetalles.NumCorte) AND (NumPosCarga = TPosCarga.NumPosCarga) AND (Producto = TProductos.Producto)), " & _
                        "0) AS Monto, TCortesTurno.FechaInicial, TCortesTurno.FechaFinal " & _
                    "FROM         TPosCarga INNER JOIN " & _
                                    "TProductos ON TPosCarga.Producto1 = TProductos.Producto OR " & _
                                    "TPosCarga.Producto2 = TProductos.Producto OR " & _
                                    "TPosCarga.Producto3 = TProductos.Producto INNER JOIN " & _
                                    "TCortesTurnoDetalles ON " & _
                                    "TPosCarga.NumPosCarga = TCortesTurnoDetalles.NumPosCarga INNER JOIN " & _
                                    "TCortesTurno ON TCortesTurnoDetalles.NumCorte = TCortesTurno.NumCorte " & _
                    "WHERE     TCortesTurnoDetalles.NumCorte in (Select NumCorte From TCortesTurno " & _
                    "Where FechaFinal Between '" & FechaInicial & "' and '" & FechaFinal & "' and NumEs = " & Session("NumEs").ToString & ") " & _
                    "GROUP BY TPosCarga.NumPosCarga, " & _
                        "TProductos.Descripcion, TProductos.Producto, TCortesTurnoDetalles.NumCorte, " & _
                        "TCortesTurno.FechaInicial, " & _
                        "TCortesTurno.FechaFinal, " & _
                        "TCortesTurnoDetalles.TotalizadorInicial1, " & _
                        "TCortesTurnoDetalles.TotalizadorInicial2, " & _
                        "TCortesTurnoDetalles.TotalizadorInicial3, " & _
                        "TCortesTurnoDetalles.Producto1, " & _
                        "TCortesTurnoDetalles.Producto2, " & _
                        "TCortesTurnoDetalles.Producto3, " & _
                        "TCortesTurnoDetalles.TotalizadorFinal1, " & _
                        "TCortesTurnoDetalles.TotalizadorFinal2, " & _
                        "TCortesTurnoDetalles.TotalizadorFinal3 " & _
                    "HAVING      (TPosCarga.NumPosCarga > 0) AND (TProductos.Producto > 0) " & _
                    "ORDER BY TCortesTurnoDetalles.NumCorte, TPosCarga.NumPosCarga, TProductos.Producto"

                End If



                ' Per-product totals from #TMovsCorte for the same cuts, with the same
                ' cancellation filter as the detail.
                Instruccion = "Set DateFormat dmy " & _
                         "Select 	Producto=(Select Descripcion From TProductos Where Producto = #TMovsCorte.Producto), " & _
                         "Sum(Volumen) as Volumen, " & _
                         "Sum(Monto) as Monto, " & _
                         "NumRecepciones = 1, " & _
                         "VolDocumentado = 1, " & _
                         "Dif = 1 " & _
                         "From #TMovsCorte Where " & _
                         CadenaVentas & _
                         " NumCorte in (Select NumCorte From TCortesTurno Where FechaFinal Between '" & _
                         FechaInicial & "' and '" & FechaFinal & "' and NumEs = " & Session("NumEs").ToString & ") Group By Producto"

                Titulo.Text = "Reporte de Cortes de Turno"
                Titulo1.Text = "Cortes de Turno"
                Titulo2.Text = "Total de Cortes de Turno"

            Case "7"

                ' Audit log entries. 'Afectado' walks a chain of nested isnull lookups and shows
                ' the first entity the entry points to: tank, reception, controller, user,
                ' company, invoice, series, format, price change, position, dispenser, printer,
                ' product, workstation, then station. It gives 0 when none matches.
                Cadena = "Set DateFormat dmy " & _
                         "Select Folio, " & _
                         "Descripcion, " & _
                         "Fecha, " & _
                         "SobreNombre=(Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TBitacoraGarretec.NumUsuarioGarretec), " & _
                         "Afectado=(isnull((Select Descripcion From TTanques Where NumTanque = TBitacoraGarretec.NumTanque and NumTanque > 0), " & _
                         "isnull((Select Str(NumRecepcion) From TRecepcion Where NumRecepcion = TBitacoraGarretec.NumRecepcion and NumRecepcion > 0), " & _
                         "isnull((Select Descripcion From TControladoresTanques Where NumControladorTanques = TBitacoraGarretec.NumControladorTanques and NumControladorTanques > 0), " & _
                         "isnull((Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TBitacoraGarretec.NumUsu and NumUsuarioGarretec > 0), " & _
                         "isnull((Select Siglas From TEmpresas Where NumEmpresa = TBitacoraGarretec.NumEmpresa and NumEmpresa > 0), " & _
                         "isnull((Select Str(NumFactura) From TFacturas Where NumFactura = TBitacoraGarretec.NumFactura and NumFactura > 0), " & _
                         "isnull((Select Descripcion+Str(NumFacturaSerie) From TSeriesFact Where NumSerie = TBitacoraGarretec.NumSerie and NumSerie > 0), " & _
                         "isnull((Select Descripcion From TTFormatoFactura Where NumFormatoFactura = TBitacoraGarretec.NumFormatoFactura and NumFormatoFactura > 0), " & _
                         "isnull((Select Str(NumCambioDePrecio) From TCambiosDePrecio Where NumCambioDePrecio = TBitacoraGarretec.NumCambioDePrecio and NumCambioDePrecio > 0), " & _
                         "isnull((Select Descripcion From TPosCarga Where NumPosCarga = TBitacoraGarretec.NumPosCarga and NumPosCarga > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
                         "isnull((Select Descripcion From TDispensarios Where NumDispensario = TBitacoraGarretec.NumDispensario and NumDispensario > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
                         "isnull((Select Descripcion From TImpresoras Where NumImpresora = TBitacoraGarretec.NumImpresora and NumImpresora > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
                         "isnull((Select Descripcion From TProductos Where Producto = TBitacoraGarretec.NumProducto and Producto > 0), " & _
                         "isnull((Select Descripcion From TEstacionesTrabajo Where NumEstacionTrabajo = TBitacoraGarretec.NumEstacionTrabajo and NumEstacionTrabajo > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
                         "isnull((Select Siglas From TEstaciones Where NumEs = TBitacoraGarretec.NumEs and NumEs > 0),0)))))))))))))))) From TBitacoraGarretec " & _
                         "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' " & _
                         "and NumEs = " & Session("NumEs").ToString & " Order by Fecha"

                Instruccion = ""

                Titulo.Text = "Bitacora General"

            Case "8"

                ' Company list. The address lines are joined with literal <br> tags inside the
                ' text, so the cell shows as several lines. Rows with id 0 and those named
                ' 'BORRADO.' are left out.
                Cadena = "Select 	Empresa=RazonSocial+'<br>'+ " & _
                         "Direccion+' Col.:'+LTrim(RTrim(Colonia))+'<br>'+ " & _
                         "Ciudad+', '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado)+'<br>RFC: '+ " & _
                         "RFC+' Tel.:'+Telefono " & _
                         "From TEmpresas " & _
                         "Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.' Order By RazonSocial"

                Instruccion = ""

                Titulo.Text = "Listado Empresas"

            Case "9"

                ' Reads TMovAuxiliar in the catalog switched to above. This query filters by date
                ' only, not by station.
                Cadena = "Set DateFormat dmy " & _
                         "Select 	NoEs=NumEs, " & _
                         "NoMov=NumMov, " & _
                         "PC=NumPosCarga, " & _
                         "Fecha=convert(char(16),Fecha,20), " & _
                         "Descripcion, " & _
                         "SiglasEmp, " & _
                         "Volumen=Str(Volumen, 9, 3), " & _
                         "Monto=Str(Monto, 14, 2), " & _
                         "Saldo=Str(Saldo, 14, 2) " & _
                         "From TMovAuxiliar " & _
                         "Where Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' "

                Instruccion = ""

                Titulo.Text = "Movimientos Depurados"

            Case "12"

                Cadena = ""

                Instruccion = ""

                Titulo.Text = "Ventas Archivos SAT"

                Dim Busqueda As String

                ' The file pattern is "*", then the station number, "VTA", the common date prefix
                ' from GeneraBusqueda, and "*.*". When GeneraBusqueda returns Nothing, the &
                ' operator treats it as an empty string.
                Busqueda = "*" & Session("NumEs").ToString & "VTA" & GeneraBusqueda(FechaInicial, FechaFinal) & "*.*"

                ' DatosArchivos has to be bound before ProcesarArchivosVentas runs, because that
                ' function opens the paths listed in the grid's first column.
                DatosArchivos.DataSource = Me.ProcesarDirectorio(Application("FolderArchivosGARRETEC"), Busqueda, FechaInicial, FechaFinal)
                DatosArchivos.DataBind()

                ' Parsing the files also fills the per-product page fields, so TotalesArchivos can
                ' only be called after this binding.
                Datos.DataSource = Me.ProcesarArchivosVentas(FechaInicial, FechaFinal)
                Datos.DataBind()

                Totales.DataSource = Me.TotalesArchivos
                Totales.DataBind()

                ' Hides the count column of the file totals. Its values are still added up from
                ' the cells below.
                Totales.Columns(1).Visible = False
                Dim fila As Integer
                Dim cuenta As Double

                cuenta = 0
                With Totales
                    For fila = 0 To Totales.Items.Count - 1
                        ' Adds the bound cell text (amount in cell 3, volume in cell 2) through
                        ' VB's implicit string-to-Double conversion.
                        cuenta += Totales.Items(fila).Cells(3).Text
                        TVolumen += Totales.Items(fila).Cells(2).Text
                    Next
                End With

                Totales.Dispose()
                ' The footer texts are set after the sums are taken. The grid is then bound again,
                ' because a DataGrid builds its footer cells from FooterText during DataBind.
                Totales.Columns(3).FooterText = FormatCurrency(cuenta, 2)
                Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Totales.DataSource = Me.TotalesArchivos
                Totales.DataBind()

                If Detallado = False Then
                    Datos.Visible = False
                End If

            Case "13"

                Cadena = ""

                Instruccion = ""

                Titulo.Text = "Recepciones Archivos SAT"

                ' Same file search as the sales files, but with "REC" in the pattern. There is no
                ' totals grid for receptions.
                DatosArchivos.DataSource = ProcesarDirectorio(Application("FolderArchivosGARRETEC"), "*" & Session("NumEs").ToString & "REC" & GeneraBusqueda(FechaInicial, FechaFinal) & "*.*", FechaInicial, FechaFinal)
                DatosArchivos.DataBind()

                Datos.DataSource = Me.ProcesarArchivosRecepciones(FechaInicial, FechaFinal)
                Datos.DataBind()

            Case "14"

                ' Invoice list. Subtotal is Monto / (1 + IVA/100) and Iva is Monto minus that
                ' subtotal. Example: with IVA 16 and Monto 116, Subtotal = 116 / 1.16 = 100.00 and
                ' Iva = 16.00. The company range, the cancellation bound and the invoice types all
                ' come from the request.
                Cadena = "Set DateFormat dmy " & _
                         "Select Factura = (Select Descripcion From TSeriesFact Where NumSerie = TFacturas.NumSerie)+Str(NumFactura), " & _
                         "Fecha = convert(char(10), Fecha_Emision, 20), " & _
                         "Tipo = (Select Iniciales From TTFactura Where TipoFactura = TFacturas.TipoFactura), " & _
                         "Siglas = (Select Siglas From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                         "'Razon Social' = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa) , " & _
                         "Subtotal = Str(Monto / (1+(" & Session("IVA").ToString() & "/100.00)), 8, 2), " & _
                         "Iva = Str(Monto - (Monto / (1+(" & Session("IVA").ToString() & "/100.00))), 8, 2), " & _
                         "Total = Str(Monto, 8, 2), " & _
                         "' ' = Cancelada " & _
                         "From TFacturas " & _
                         "Where NumFactura > 0 and NumEmpresa in " & _
                         "(Select NumEmpresa From TEmpresas Where Siglas Between '" & EmpresaInicial & "' and '" & EmpresaFinal & "') " & _
                         "and Cancelada < = " & Canceladas & " and TipoFactura in (" & TipoTTFactura & _
                         ") and Fecha_Emision >= '" & FechaInicial & "' and Fecha_Emision <= '" & FechaFinal & "'" & _
                         "Order By Fecha_Real "

                ' Without Detallado the invoice rows are still queried, since their count drives
                ' the empty-result message, but the grid is hidden.
                If Detallado = False Then
                    Datos.Visible = False
                End If


                ' Volume and amount per product from the sales linked to the selected invoices.
                ' NumRecepciones holds the product code so the column set matches the Totales
                ' layout. The issue date is bounded half-open here, with < FechaFinal.
                Instruccion = "Set DateFormat dmy " & _
                              "SELECT Sum(TMovs.Monto) as Monto, " & _
                              "Sum(TMovs.Volumen) as Volumen, " & _
                              "NumRecepciones = TProductos.Producto, " & _
                              "Producto = TProductos.Descripcion, " & _
                              "VolDocumentado = 1, " & _
                              "Dif = 1 " & _
                              "FROM   TMovs, TFacturas, TProductos, TEmpresas " & _
                              "WHERE 	TMovs.NumFactura=TFacturas.NumFactura and " & _
                              "TMovs.NumSerie=TFacturas.NumSerie and " & _
                              "TMovs.Producto=TProductos.Producto and " & _
                              "TFacturas.NumEmpresa=TEmpresas.NumEmpresa and " & _
                              "TMovs.NumFactura > 0 and " & _
                              "TEmpresas.NumEmpresa > 0 and " & _
                              "(TEmpresas.Siglas>='" & EmpresaInicial & "' AND " & _
                              "TEmpresas.Siglas<='" & EmpresaFinal & "') AND " & _
                              "TEmpresas.NumEmpresa<>0 AND " & _
                              "(TFacturas.Fecha_Emision>='" & FechaInicial & "' AND " & _
                              "TFacturas.Fecha_Emision<'" & FechaFinal & "') AND " & _
                              "Cancelada < = " & Canceladas & " AND TipoFactura in (" & TipoTTFactura & ") and " & _
                              "TMovs.Producto>0 " & _
                              "Group By TProductos.Producto, TProductos.Descripcion"

                Titulo.Text = "Reporte de Facturas"

            Case "15"

                ' Customers whose total of non-canceled invoices in the period is above Consumio,
                ' largest first. Subtotal and tax are split with the same session IVA formula as
                ' the invoice list.
                Cadena = "Set DateFormat dmy " & _
                         "Select Siglas = (Select Siglas From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                         "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                         "Direccion = (Select Direccion+' '+Colonia  From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                         "Poblacion = (Select Ciudad+' '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado) From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                         "RFC= (Select RFC From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " & _
                         "Subtotal = Str(Sum(Monto) / (1+(" & Session("IVA").ToString() & "/100.00)), 8, 2), " & _
                         "Iva = Str(Sum(Monto) - (Sum(Monto) / (1+(" & Session("IVA").ToString() & "/100.00))), 8, 2), " & _
                         "Total = Str(Sum(Monto), 8, 2) " & _
                         "From TFacturas " & _
                         "Where 	NumFactura > 0 and Cancelada = 0 and " & _
                         "Fecha_Emision >= '" & FechaInicial & "' and Fecha_Emision <= '" & FechaFinal & "' " & _
                         "Group By NumEmpresa " & _
                         "Having Sum(Monto) > " & Consumio.ToString & " Order By Sum(Monto) desc"

                Titulo.Text = "Reporte de Clientes Principales"


            ' Monthly file export. It opens a new connection, asks the
            ' NombreArchivoReporteMensualFE function for the file name and writes each row of
            ' ReporteMensualFE to that file. It then sends the browser to the download handler.
            ' Cadena and Instruccion are emptied at the end so no grid is filled.
            Case 32
                Dim Archivo As String
                Archivo = ""

                Try
                    Conn = New SqlConnection(CadenaConexion)

                    Conn.Open()

                    Comm.Connection = Conn

                Catch

                    Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))

                End Try

                Try

                    ' @RFC is assigned from every station with NumEs > 0, so the value left is the
                    ' one from the last row the query returns. The year and month come from AnoFE
                    ' and MesFE, which are 0 when missing.
                    Cadena = "Declare @RFC varchar(13) " & _
                    "Select @RFC = RFC From TEstaciones Where NumEs > 0 " & _
                    "Select dbo.NombreArchivoReporteMensualFE(@RFC, " & AnoFE.ToString & ", " & MesFE.ToString & ") as Nombrearchivo"

                    Comm.CommandText = Cadena
                    Resultado = Comm.ExecuteReader()

                    Resultado.Read()
                    Archivo = "/garretec/temporales/" & Resultado("Nombrearchivo")

                    Resultado.Close()


                Catch ex As Exception
                    Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(ex.Message(), Cadena))
                End Try

                Dim FSO
                Dim fs
                Try
                    ' The text file is created through the Scripting.FileSystemObject COM
                    ' component, late-bound. CreateTextFile replaces a file of the same name.
                    FSO = CreateObject("Scripting.FileSystemObject")
                    fs = FSO.CreateTextFile(Server.MapPath(Archivo))


                Catch ex As Exception
                    ' A failure to create the file is written into the page instead of
                    ' redirecting, so the export continues to the query step.
                    Response.Write(ex.Message + Server.MapPath(Archivo))
                End Try

                Try

                    Cadena = "Exec dbo.ReporteMensualFE " & AnoFE.ToString & ", " & MesFE.ToString
                    Comm.CommandText = Cadena
                    Resultado = Comm.ExecuteReader()


                    ' Each row's "Datos" column becomes one line of the output file, in the order
                    ' the procedure returns them.
                    While Resultado.Read
                        fs.writeLine(Resultado("Datos"))
                    End While
                Catch ex As Exception
                    Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & encripta.QuitarCambioDeLinea(ex.Message(), Cadena))
                End Try

                fs.close()
                fs = Nothing
                FSO = Nothing
                Resultado = Nothing


                ' The page script moves the browser to the file handler with the file's physical
                ' path, backslashes turned into forward slashes.
                Response.Write("<script>location='/garretec/radecexe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath(Archivo), "\", "/") & "';</script>")
                Cadena = ""
                Instruccion = ""
        End Select
        'Fin de SelectD

        Dim dataset As DataSet
        Dim Adaptador As SqlDataAdapter

        ' Generic detail step: fills table "TABLA" from Cadena on the open connection and binds
        ' its default view to Datos. The adapter created here is reused by the totals step, so a
        ' report with a totals query must also have a detail query.
        If Not Cadena = "" Then

            Try
                Adaptador = New SqlDataAdapter(Cadena, Conn)
                dataset = New DataSet
                Adaptador.Fill(dataset, "TABLA")
                Datos.DataSource = dataset.Tables("TABLA").DefaultView
                Datos.DataBind()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))

            End Try

        End If '! cadena = ""

        ' Totals step. The totals query is run through the same adapter by replacing its
        ' SelectCommand text, so it shares the connection and any temp table such as #TMovsCorte.
        If Not Instruccion = "" Then

            Try
                Adaptador.SelectCommand.CommandText = Instruccion
                dataset = New DataSet

                Adaptador.Fill(dataset, "TABLA2")
                Totales.DataSource = dataset.Tables("TABLA2").DefaultView
                Totales.DataBind()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Instruccion))

            End Try

            ' Footer sums are read back from the cells of the grid just bound. Column 1 holds the
            ' record count, column 2 the volume and column 3 the amount, and unused columns are
            ' hidden per report.
            Select Case Request("TipoReporte")
                Case "0"
                    ' Report 0 shows the number of receptions and the received volume, so the
                    ' amount column is hidden.
                    Totales.Columns(3).Visible = False
                    Dim j As Integer
                    Dim nc As Integer

                    nc = 0

                    With Totales
                        For j = 0 To Totales.Items.Count - 1
                            ' Cell text is turned into numbers by implicit conversion. The count
                            ' goes into an Integer, so a fractional count would be rounded.
                            nc += Totales.Items(j).Cells(1).Text
                            TVolumen += Totales.Items(j).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    ' After the footer texts are set, the totals query runs again below and
                    ' Totales is bound again, so the new FooterText values show up.
                    Totales.Columns(1).FooterText = nc
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Case "1"

                Case "2"

                    ' Report 2 has the same footer layout as report 0: count plus volume, with the
                    ' amount hidden.
                    Totales.Columns(3).Visible = False
                    Dim i As Integer
                    Dim n As Integer

                    n = 0

                    With Totales
                        For i = 0 To Totales.Items.Count - 1
                            n += Totales.Items(i).Cells(1).Text
                            TVolumen += Totales.Items(i).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(1).FooterText = n
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Case "18"

                Case "10"
                    ' For stock readings both the count and the amount columns are hidden, and
                    ' only the average volume total shows in the footer.
                    Totales.Columns(3).Visible = False
                    Totales.Columns(1).Visible = False
                    Dim h As Integer
                    Dim nn As Integer

                    nn = 0

                    With Totales
                        For h = 0 To Totales.Items.Count - 1
                            nn += Totales.Items(h).Cells(1).Text
                            TVolumen += Totales.Items(h).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(1).FooterText = nn
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Case "3"
                    ' For sales reports the count column is hidden. Column 3 is the amount, shown
                    ' as currency, and column 2 the volume.
                    Totales.Columns(1).Visible = False
                    Dim r As Integer

                    r = 0
                    With Totales
                        For r = 0 To Totales.Items.Count - 1
                            ' The amount total is kept in the Volumen variable, while TVolumen
                            ' keeps the volume total.
                            Volumen += Totales.Items(r).Cells(3).Text
                            TVolumen += Totales.Items(r).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(Volumen, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Case "4"
                    ' Same footer layout as report 3: amount in column 3, volume in column 2.
                    Totales.Columns(1).Visible = False
                    Dim h As Integer

                    h = 0
                    With Totales
                        For h = 0 To Totales.Items.Count - 1
                            Volumen += Totales.Items(h).Cells(3).Text
                            TVolumen += Totales.Items(h).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(Volumen, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Case "17"
                    ' Same footer layout as reports 3 and 4, for the single position report.
                    Totales.Columns(1).Visible = False
                    Dim j As Integer

                    j = 0
                    With Totales
                        For j = 0 To Totales.Items.Count - 1
                            Volumen += Totales.Items(j).Cells(3).Text
                            TVolumen += Totales.Items(j).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(Volumen, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)

                Case "5"

                Case "6"
                    ' Shift-cut footers: amount and volume from the #TMovsCorte totals.
                    Totales.Columns(1).Visible = False
                    Dim k As Integer

                    k = 0
                    With Totales
                        For k = 0 To Totales.Items.Count - 1
                            Volumen += Totales.Items(k).Cells(3).Text
                            TVolumen += Totales.Items(k).Cells(2).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(Volumen, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)


                Case "14"
                    ' The invoice totals hide column 1, which holds the product code, and add
                    ' volume and amount.
                    Totales.Columns(1).Visible = False
                    Dim q As Integer

                    q = 0
                    With Totales
                        For q = 0 To Totales.Items.Count - 1
                            TVolumen += Totales.Items(q).Cells(2).Text
                            Volumen += Totales.Items(q).Cells(3).Text
                        Next
                    End With

                    Totales.Dispose()
                    Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)
                    Totales.Columns(3).FooterText = FormatCurrency(Volumen, 2)
                Case "15"

            End Select

            ' Runs the totals query again and binds it once more. This second binding is what
            ' makes the footer texts set above appear.
            Try
                Adaptador.SelectCommand.CommandText = Instruccion
                dataset = New DataSet

                Adaptador.Fill(dataset, "TABLA2")
                Totales.DataSource = dataset.Tables("TABLA2").DefaultView
                Totales.DataBind()
            Catch
                Response.Redirect(Application("PaginaError") & "?back=-2&err=-1&error=" & encripta.QuitarCambioDeLinea(Err.Description, Instruccion & "AQUIII"))

            End Try

        End If 'instruccion = ""

        ' Last pass per report type. It formats cell text, works out derived cells and replaces
        ' empty grids with a message label. Cell positions follow the column order of each detail
        ' query, so changing a SELECT list means changing the indexes here too.
        Select Case Request("TipoReporte")
            Case "0"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    Dim i As Integer

                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 2 of report 0 is the amount sum.
                        Datos.Items(i).Cells(2).Text = FormatCurrency(Datos.Items(i).Cells(2).Text, 2)
                    Next
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

            Case "1"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                Else
                    Dim i As Integer

                    For i = 0 To Datos.Items.Count - 1
                        ' The conciliation procedure returns dates in cells 0 and 1. After
                        ' formatting, the first row's pair becomes the shown period, replacing the
                        ' one from the request.
                        Datos.Items(i).Cells(0).Text = Fechas.FechaHora(Datos.Items(i).Cells(0).Text)
                        Datos.Items(i).Cells(1).Text = Fechas.FechaHora(Datos.Items(i).Cells(1).Text)
                    Next
                    LPeriodo.Text = Datos.Items(0).Cells(0).Text & " a " & Datos.Items(0).Cells(1).Text
                End If

            Case "2"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                Else
                    Dim i As Integer

                    For i = 0 To Datos.Items.Count - 1
                        ' Each date cell is formatted inside its own Try, so a value that cannot
                        ' be converted stays as returned instead of stopping the loop.
                        Try
                            Datos.Items(i).Cells(7).Text = Fechas.FechaHora(Datos.Items(i).Cells(7).Text)
                        Catch
                        End Try
                        Try
                            Datos.Items(i).Cells(8).Text = Fechas.FechaHora(Datos.Items(i).Cells(8).Text)
                        Catch
                        End Try
                    Next
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

            Case "18"
                ' Builds the per-product reception totals from the Datos rows. It also writes each
                ' row's difference into cell 5 and turns numeric reception numbers in cell 0 into
                ' links that call verRecepcion.
                Totales.DataSource = Me.CreateDataSourceRecepciones
                Totales.DataBind()
                Dim n As Integer
                Dim nc As Integer
                Dim Rec As Double

                nc = 0

                With Totales
                    For n = 0 To Totales.Items.Count - 1
                        nc += Totales.Items(n).Cells(1).Text
                        TVolumen += Totales.Items(n).Cells(2).Text
                        ' Cell 2 of the totals carries the documented volume and cell 4 the
                        ' received volume. Their footers give documented minus received in column
                        ' 5.
                        Rec += Totales.Items(n).Cells(4).Text
                    Next
                End With

                Totales.Columns(3).Visible = False
                Totales.Columns(4).Visible = True
                Totales.Columns(5).Visible = True
                Totales.Columns(1).FooterText = nc
                Totales.Columns(5).FooterText = FormatNumber(TVolumen - Rec, 2)
                Totales.Columns(2).FooterText = FormatNumber(TVolumen, 2)
                Totales.Columns(4).FooterText = FormatNumber(Rec, 2)

                ' The headers are renamed to match what CreateDataSourceRecepciones puts in each
                ' column: the documented volume in column 2 and the received volume in column 4.
                Totales.Columns(2).HeaderText = "Vol. Documentado"
                Totales.Columns(4).HeaderText = "Vol. Recepcion"

                ' The data source is rebuilt and bound again so that the footer and header changes
                ' show. Cell 0 is already a link by now and is not numeric, so it is not wrapped a
                ' second time.
                Totales.DataSource = Me.CreateDataSourceRecepciones
                Totales.DataBind()

                For n = 0 To Totales.Items.Count - 1
                    Totales.Items(n).Cells(2).Text = FormatNumber(Totales.Items(n).Cells(2).Text, 2)
                    Totales.Items(n).Cells(4).Text = FormatNumber(Totales.Items(n).Cells(4).Text, 2)
                    Totales.Items(n).Cells(5).Text = FormatNumber(Totales.Items(n).Cells(5).Text, 2)
                Next

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

            Case "9"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                Else
                    Dim i As Integer

                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 3 of report 9 is the movement date.
                        Datos.Items(i).Cells(3).Text = Fechas.FechaHora(Datos.Items(i).Cells(3).Text)
                    Next

                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                End If

            Case "3"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    Dim i As Integer

                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 1 is the sale date and cell 8 the amount.
                        Datos.Items(i).Cells(1).Text = Fechas.FechaHora(Datos.Items(i).Cells(1).Text)
                        Datos.Items(i).Cells(8).Text = FormatCurrency(Datos.Items(i).Cells(8).Text, 2)
                    Next
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                End If

            Case "20"
                Dim TIEPS, TSubTotal, TIva, TMonto As Double

                Dim i As Integer

                For i = 0 To Datos.Items.Count - 1
                    ' IEPS per row is the IEPS rate (cell 1) times the volume (cell 2). Subtotal
                    ' is (amount minus IEPS) / (1 + IVA/100), and tax is subtotal times IVA/100.
                    ' Example: rate 0.5 and volume 100 give IEPS 50. With amount 1210 and IVA 16,
                    ' subtotal = 1160 / 1.16 = 1000 and tax = 160.
                    Datos.Items(i).Cells(3).Text() = Datos.Items(i).Cells(1).Text * Datos.Items(i).Cells(2).Text
                    Datos.Items(i).Cells(4).Text() = (Datos.Items(i).Cells(6).Text - Datos.Items(i).Cells(3).Text) / (1 + (CDbl(LIVA.Text) / 100))
                    Datos.Items(i).Cells(5).Text() = Datos.Items(i).Cells(4).Text * (CDbl(LIVA.Text) / 100)

                    ' The totals are added from the raw numbers before the cells are formatted
                    ' into currency and grouped-number text below.
                    TVolumen += Datos.Items(i).Cells(2).Text
                    TIEPS += Datos.Items(i).Cells(3).Text
                    TSubTotal += Datos.Items(i).Cells(4).Text
                    TIva += Datos.Items(i).Cells(5).Text
                    TMonto += Datos.Items(i).Cells(6).Text

                    Datos.Items(i).Cells(2).Text = FormatNumber(Datos.Items(i).Cells(2).Text, 2)
                    Datos.Items(i).Cells(3).Text = FormatNumber(Datos.Items(i).Cells(3).Text, 4)
                    Datos.Items(i).Cells(4).Text = FormatCurrency(Datos.Items(i).Cells(4).Text, 2)
                    Datos.Items(i).Cells(5).Text = FormatCurrency(Datos.Items(i).Cells(5).Text, 2)
                    Datos.Items(i).Cells(6).Text = FormatCurrency(Datos.Items(i).Cells(6).Text, 2)

                Next

                ' Report 20 has no totals grid. The sums are written as an HTML table into the
                ' Titulo2 label.
                Titulo2.Text = "<table border='1' width='40%'>" & _
                "<tr><td>Volumen Total</td><td align='right'>" & FormatNumber(TVolumen, 2) & "</td></tr>" & _
                "<tr><td>IEPS Total</td><td align='right'>" & FormatNumber(TIEPS, 2) & "</td></tr>" & _
                "<tr><td>SubTotal</td><td align='right'>" & FormatNumber(TSubTotal, 2) & "</td></tr>" & _
                "<tr><td>IVA Total</td><td align='right'>" & FormatNumber(TIva, 2) & "</td></tr>" & _
                "<tr><td>Total</td><td align='right'>" & FormatNumber(TMonto, 2) & "</td></tr></table>"

            Case "19"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    Dim i As Integer

                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 0 is the date. Cells 1 to 6 are formatted inside one Try, so the
                        ' first cell that cannot be converted leaves the rest of that row
                        ' unformatted.
                        Datos.Items(i).Cells(0).Text = Fechas.FechaHora(Datos.Items(i).Cells(0).Text)
                        Try
                            Datos.Items(i).Cells(1).Text = FormatNumber(Datos.Items(i).Cells(1).Text, 2)
                            Datos.Items(i).Cells(2).Text = FormatNumber(Datos.Items(i).Cells(2).Text, 2)
                            Datos.Items(i).Cells(3).Text = FormatNumber(Datos.Items(i).Cells(3).Text, 2)
                            Datos.Items(i).Cells(4).Text = FormatNumber(Datos.Items(i).Cells(4).Text, 2)
                            Datos.Items(i).Cells(5).Text = FormatNumber(Datos.Items(i).Cells(5).Text, 2)
                            Datos.Items(i).Cells(6).Text = FormatNumber(Datos.Items(i).Cells(6).Text, 2)
                        Catch
                        End Try
                    Next
                End If

            Case "21"
                Dim i As Integer

                For i = 0 To Datos.Items.Count - 1
                    Datos.Items(i).Cells(2).Text = FormatNumber(Datos.Items(i).Cells(2).Text, 2)
                    Datos.Items(i).Cells(3).Text = FormatCurrency(Datos.Items(i).Cells(3).Text, 2)
                Next

            Case "4"

            Case "17"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    Dim i As Integer
                    Dim Rec As Double
                    Dim TRecep As String

                    For i = 0 To Datos.Items.Count - 1
                        ' Cells 1 and 2 are the start and end dates and cell 5 the volume.
                        Datos.Items(i).Cells(1).Text = Fechas.FechaHora(Datos.Items(i).Cells(1).Text)
                        Datos.Items(i).Cells(2).Text = Fechas.FechaHora(Datos.Items(i).Cells(2).Text)
                        Datos.Items(i).Cells(5).Text = FormatNumber(Datos.Items(i).Cells(5).Text, 2)
                        If i > 0 Then
                            ' Flags gaps in the totalizer chain. When this row's previous reading
                            ' (cell 6) differs by more than 1 from the last row's reading (cell 7)
                            ' for the same product (cell 4), the row turns red. Example: the last
                            ' row ends at 5000 and this one starts at 5003, so the row is red.
                            Rec = CDbl(Datos.Items(i - 1).Cells(7).Text)
                            TRecep = Datos.Items(i - 1).Cells(4).Text
                            If Math.Abs(CDbl(Datos.Items(i).Cells(6).Text) - Rec) > 1.0 And Datos.Items(i).Cells(4).Text = TRecep Then
                                Datos.Items(i).ForeColor = Color.Red
                            End If
                        End If
                    Next
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                End If

            Case "5"


            Case "6"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUN CORTE DE TURNO EN ESE PERIODO"
                Else

                    If Request("Ventas") = "1" Then
                        Dim i As Integer

                        For i = 0 To Datos.Items.Count - 1
                            ' Cell 5 becomes end minus start totalizer. The cell is shown in red
                            ' when that gap, minus the recorded volume in cell 6 and rounded, is
                            ' off by more than 1. Example: start 1000 and end 1500 give 500. With
                            ' 497 sold the gap is 3, so the cell is red.
                            Datos.Items(i).Cells(5).Text = Datos.Items(i).Cells(4).Text - Datos.Items(i).Cells(3).Text
                            If Math.Abs(Math.Round(Datos.Items(i).Cells(5).Text - Datos.Items(i).Cells(6).Text)) > 1.0 Then
                                Datos.Items(i).Cells(5).ForeColor = Color.Red
                            End If
                            ' Cells 8 and 9 are the cut's start and end dates and cell 7 its
                            ' amount.
                            Datos.Items(i).Cells(8).Text = Fechas.FechaHora(Datos.Items(i).Cells(8).Text)
                            Datos.Items(i).Cells(9).Text = Fechas.FechaHora(Datos.Items(i).Cells(9).Text)
                            Datos.Items(i).Cells(7).Text = FormatCurrency(Datos.Items(i).Cells(7).Text, 2)

                            Datos.Items(i).Cells(3).HorizontalAlign = HorizontalAlign.Right
                            Datos.Items(i).Cells(4).HorizontalAlign = HorizontalAlign.Right
                            Datos.Items(i).Cells(5).HorizontalAlign = HorizontalAlign.Right
                            Datos.Items(i).Cells(6).HorizontalAlign = HorizontalAlign.Right
                            Datos.Items(i).Cells(7).HorizontalAlign = HorizontalAlign.Right

                        Next
                    Else
                        Dim i As Integer

                        For i = 0 To Datos.Items.Count - 1
                            ' Without the totalizer columns the layout shifts left: the dates are
                            ' in cells 5 and 6 and the amount in cell 4.
                            Datos.Items(i).Cells(5).Text = Fechas.FechaHora(Datos.Items(i).Cells(5).Text)
                            Datos.Items(i).Cells(6).Text = Fechas.FechaHora(Datos.Items(i).Cells(6).Text)
                            Datos.Items(i).Cells(4).Text = FormatCurrency(Datos.Items(i).Cells(4).Text, 2)

                            Datos.Items(i).Cells(3).HorizontalAlign = HorizontalAlign.Right
                            Datos.Items(i).Cells(4).HorizontalAlign = HorizontalAlign.Right

                        Next
                    End If
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUN CORTE DE TURNO EN ESE PERIODO"
                End If

            Case "14"
                ' Cadena is never empty for report 14, so the invoice rows are always checked
                ' here.
                If Not Cadena = "" Then
                    If Datos.Items.Count = 0 Then
                        Datos.Visible = False
                        Titulo1.Visible = False
                        LArriba.Visible = True
                        LArriba.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                    Else
                        Dim i As Integer

                        For i = 0 To Datos.Items.Count - 1
                            Datos.Items(i).Cells(5).Text = FormatCurrency(Datos.Items(i).Cells(5).Text, 2)
                            Datos.Items(i).Cells(6).Text = FormatCurrency(Datos.Items(i).Cells(6).Text, 2)
                            Datos.Items(i).Cells(7).Text = FormatCurrency(Datos.Items(i).Cells(7).Text, 2)
                            ' Cell 8 holds the Cancelada flag. A canceled invoice row shows white
                            ' on red. The flag text is removed either way, so only the colour
                            ' marks it.
                            If Not Datos.Items(i).Cells(8).Text = "0" Then
                                Datos.Items(i).Cells(8).Text = ""
                                Datos.Items(i).ForeColor = Color.White
                                Datos.Items(i).BackColor = Color.Red
                            Else
                                Datos.Items(i).Cells(8).Text = ""

                            End If
                        Next

                    End If
                End If
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                End If

            Case "15"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                Else
                    Dim i As Integer
                    Dim TIva, TSubTotal, TTotal As Double

                    For i = 0 To Datos.Items.Count - 1
                        TIva += Datos.Items(i).Cells(5).Text
                        TSubTotal += Datos.Items(i).Cells(6).Text
                        TTotal += Datos.Items(i).Cells(7).Text
                        ' Cells 5 to 7 are subtotal, tax and total, shown as currency.
                        Datos.Items(i).Cells(5).Text = FormatCurrency(Datos.Items(i).Cells(5).Text, 2)
                        Datos.Items(i).Cells(6).Text = FormatCurrency(Datos.Items(i).Cells(6).Text, 2)
                        Datos.Items(i).Cells(7).Text = FormatCurrency(Datos.Items(i).Cells(7).Text, 2)
                    Next
                End If
        End Select

        ' Closes the shared connection, which also drops any temp table made during the request.
        Conn.Close()

    End Sub

    ''' <summary>
    ''' Export to spreadsheet. LlenarReporte runs again in this postback, after the run already made
    ''' by Page_Load. The title panel shows or hides by the checkbox, and the content type makes the
    ''' browser open the rendered HTML as an Excel sheet.
    ''' </summary>
    Private Sub LinkButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkButton1.Click
        LlenarReporte()
        If ChkTitulo.Checked = False Then
            PanelTitulo.Visible = False
        Else
            PanelTitulo.Visible = True
        End If
        Response.ContentType = "application/vnd.ms-excel"
    End Sub

    ''' <summary>
    ''' Searches Directorio for files matching the pattern and keeps those whose name date passes
    ''' EntreFechasArchivos. It then goes down into each subdirectory, depth first, adding their
    ''' matches after the current folder's. It returns full paths, and an empty list when nothing
    ''' matches.
    ''' </summary>
    Protected Function ProcesarDirectorio(ByVal Directorio As String, ByVal Busqueda As String, ByVal FechaInicial As String, ByVal FechaFinal As String) As System.Collections.ICollection

        Dim Directorios As String() = System.IO.Directory.GetDirectories(Directorio)
        Dim k As String

        Dim lista As New ArrayList

        Dim ArchivoBien As Boolean
        Dim Resultado As System.Collections.ICollection

        Dim Files As String() = System.IO.Directory.GetFiles(Directorio, Busqueda)
        For Each k In Files
            ArchivoBien = Me.EntreFechasArchivos(FechaInicial, FechaFinal, k)
            ' Insert at lista.Count adds the path at the end, so files keep the order the
            ' directory listing gave.
            If ArchivoBien = True Then lista.Insert(lista.Count, k)
        Next

        Dim str As String
        For Each str In Directorios
            Resultado = ProcesarDirectorio(str, Busqueda, FechaInicial, FechaFinal)
            If (Resultado.Count > 0) Then
                lista.InsertRange(lista.Count, Resultado)
            End If

        Next str

        Return lista

    End Function

    ''' <summary>
    ''' Reads every file listed in DatosArchivos into a table of sales rows. Along the way it adds
    ''' to the page's per-product counters, which TotalesArchivos later turns into totals. Lines are
    ''' pipe-separated. Field 3 is the movement number, 4 the dispenser, 5 the hose, 6 the product
    ''' code, 7 the volume, 8 the price, 9 the amount and 10 the date.
    ''' </summary>
    Protected Function ProcesarArchivosVentas(ByVal FechaInicial As String, ByVal FechaFinal As String) As System.Collections.ICollection

        Dim ArrayRenglon As Array
        Dim rowT As DataRow
        Dim Renglon As String
        Dim TableT As DataTable
        Dim Archivo As StreamReader
        Dim historial As New ArrayList
        Dim i As Integer

        TableT = New DataTable

        TableT.Columns.Add(New DataColumn("No. Mov", GetType(System.Int32)))
        TableT.Columns.Add(New DataColumn("Dispensario", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Manguera", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Producto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Volumen", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Precio", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Monto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Fecha", GetType(System.String)))

        For i = 0 To DatosArchivos.Items.Count - 1

            Archivo = System.IO.File.OpenText(DatosArchivos.Items(i).Cells(0).Text)
            ' Moves the stream back to the start before reading, so the file is read from its
            ' first line.
            Archivo.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            While Archivo.Peek() > -1

                Try
                    Renglon = Trim(Archivo.ReadLine())

                    If Not Renglon = "" Then
                        ArrayRenglon = Split(Renglon, "|")
                        ' Only records whose first field is "D" or "N" are sales. Other record
                        ' types in the file are skipped.
                        If ArrayRenglon(0) = "D" Or ArrayRenglon(0) = "N" Then
                            ' The first 19 characters of field 10 are the date text compared
                            ' against the requested period by EntreFechasRegistros.
                            If EntreFechasRegistros(FechaInicial, FechaFinal, Left(ArrayRenglon(10), 19)) Then

                                rowT = TableT.NewRow
                                rowT(0) = CInt(ArrayRenglon(3))
                                rowT(1) = ArrayRenglon(4)
                                rowT(2) = ArrayRenglon(5)

                                ' The product code picks the product name and the counters for
                                ' that product. A code other than the three listed leaves Producto
                                ' empty and adds nothing to the totals, but the row is still
                                ' listed.
                                Select Case ArrayRenglon(6)
                                    Case "32011"
                                        rowT(3) = "Magna"
                                        ' Volume and amount text are added to the Double fields
                                        ' through VB's implicit conversion.
                                        Me.VolumenMagna += ArrayRenglon(7)
                                        CuantasMagna += 1
                                        Me.MontoMagna += ArrayRenglon(9)
                                    Case "32012"
                                        rowT(3) = "Premium"
                                        Me.VolumenPremium += ArrayRenglon(7)
                                        CuantasPremium += 1
                                        Me.MontoPremium += ArrayRenglon(9)
                                    Case "34006"
                                        rowT(3) = "Diesel"
                                        Me.VolumenDiesel += ArrayRenglon(7)
                                        CuantasDiesel += 1
                                        Me.MontoDiesel += ArrayRenglon(9)

                                End Select

                                rowT(4) = FormatNumber(ArrayRenglon(7), 2)
                                rowT(5) = FormatCurrency(ArrayRenglon(8), 2)
                                rowT(6) = FormatCurrency(ArrayRenglon(9), 2)
                                rowT(7) = Fechas.FechaHora(ArrayRenglon(10))

                                TableT.Rows.Add(rowT)

                            End If

                        End If
                    End If


                Catch
                    ' Any failure in a line, such as a missing field or text that cannot be
                    ' converted, closes the file and redirects to the error page with code 1106.
                    Archivo.Close()
                    Response.Redirect(Application("PaginaError") & "?back=-1&err=1106&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
                End Try

            End While
            Archivo.Close()

        Next
        Return New DataView(TableT)

    End Function

    ''' <summary>
    ''' Reads the reception files listed in DatosArchivos into a table. Field 15 is the date, 17 the
    ''' record type ("0" header, "DR" reception, "DD" document), 3 the tank, 4 the product code, 13
    ''' the documented volume, 7 the received volume and 18 the link to the header.
    ''' </summary>
    Protected Function ProcesarArchivosRecepciones(ByVal FechaInicial As String, ByVal FechaFinal As String) As System.Collections.ICollection

        Dim ArrayRenglon As Array
        Dim rowT As DataRow
        Dim Renglon As String
        Dim TableT As DataTable
        Dim Archivo As StreamReader
        Dim historial As New ArrayList
        Dim i As Integer

        TableT = New DataTable

        TableT.Columns.Add(New DataColumn("TipoRecepcion", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Tanque", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Producto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Volumen Documentado", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Volumen Recepcion", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Fecha Recepcion", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("NumRelacion", GetType(System.String)))

        For i = 0 To DatosArchivos.Items.Count - 1

            Archivo = System.IO.File.OpenText(DatosArchivos.Items(i).Cells(0).Text)
            Archivo.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            While Archivo.Peek() > -1

                Try
                    Renglon = Trim(Archivo.ReadLine())

                    If Not Renglon = "" Then
                        ArrayRenglon = Split(Renglon, "|")

                        ' Every non-blank line in the period becomes a row. A record type or
                        ' product code not listed below leaves that cell empty.
                        If EntreFechasRegistros(FechaInicial, FechaFinal, Left(ArrayRenglon(15), 19)) Then
                            rowT = TableT.NewRow
                            Select Case ArrayRenglon(17)
                                Case "0"
                                    rowT(0) = "Cabecera"
                                Case "DR"
                                    rowT(0) = "D. Recepcion"
                                Case "DD"
                                    rowT(0) = "D. Documento"
                            End Select
                            rowT(1) = ArrayRenglon(3)
                            Select Case ArrayRenglon(4)
                                Case "32011"
                                    rowT(2) = "Magna"
                                Case "32012"
                                    rowT(2) = "Premium"
                                Case "34006"
                                    rowT(2) = "Diesel"
                            End Select
                            rowT(3) = FormatNumber(ArrayRenglon(13), 2)
                            rowT(4) = FormatNumber(ArrayRenglon(7), 2)
                            rowT(5) = Fechas.FechaHora(ArrayRenglon(15))
                            rowT(6) = ArrayRenglon(18)
                            TableT.Rows.Add(rowT)

                        End If

                    End If

                Catch
                    Archivo.Close()
                    Response.Redirect(Application("PaginaError") & "?back=-1&err=1106&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))
                End Try

            End While
            Archivo.Close()

        Next
        Return New DataView(TableT)

    End Function

    ''' <summary>
    ''' Builds the date part of the file search pattern. The period is widened by one day each side,
    ''' and each end is written as year, month and day joined. The result is the longest starting
    ''' piece of the first string that still occurs in the second. When both ends give the same
    ''' string, that whole string is used.
    ''' </summary>
    Protected Function GeneraBusqueda(ByVal FechaInicial As String, ByVal FechaFinal As String) As String
        ' The extra day on each side lets files named for the neighbouring days still match, and
        ' EntreFechasArchivos applies the same widening.
        FechaInicial = DateAdd(DateInterval.Day, -1, CDate(FechaInicial)).ToString
        FechaFinal = DateAdd(DateInterval.Day, 1, CDate(FechaFinal)).ToString

        Dim Busqueda As String
        Dim FechaGeneradaInicial As String
        Dim FechaGeneradaFinal As String
        Dim ContadorLetras As Integer

        ContadorLetras = 1

        FechaGeneradaInicial = Fechas.Ano(CDate(FechaInicial)).ToString & Fechas.Mes(CDate(FechaInicial)).ToString & Fechas.Dia(CDate(FechaInicial)).ToString
        FechaGeneradaFinal = Fechas.Ano(CDate(FechaFinal)).ToString & Fechas.Mes(CDate(FechaFinal)).ToString & Fechas.Dia(CDate(FechaFinal)).ToString

        If FechaGeneradaInicial = FechaGeneradaFinal Then
            Busqueda = FechaGeneradaInicial
            GeneraBusqueda = Busqueda
            Exit Function
        End If

        ' The piece grows one character at a time while it is still found anywhere in the final
        ' string. Example: for "12345" and "12399" the pieces "1", "12" and "123" are found and
        ' "1234" is not, so the result is "123". When even the first character is not found, the
        ' result stays Nothing.
        While InStr(FechaGeneradaFinal, Left(FechaGeneradaInicial, ContadorLetras)) > 0
            Busqueda = Left(FechaGeneradaInicial, ContadorLetras)
            ContadorLetras += 1
        End While

        Return Busqueda

    End Function

    ''' <summary>
    ''' Keeps a file when the 8-character date taken from its name falls within the period widened
    ''' by one day each side. The comparison is between strings, not dates.
    ''' </summary>
    Protected Function EntreFechasArchivos(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal FileName As String) As Boolean
        Dim FechaArchivo As String
        ' The same one-day widening as in GeneraBusqueda, so a file found by the pattern is also
        ' checked against the same range.
        FechaInicial = DateAdd(DateInterval.Day, -1, CDate(FechaInicial)).ToString
        FechaFinal = DateAdd(DateInterval.Day, 1, CDate(FechaFinal)).ToString

        Dim FechaInicio As String
        Dim FechaFin As String

        FechaInicio = Fechas.Ano(CDate(FechaInicial)).ToString & Fechas.Mes(CDate(FechaInicial)).ToString & Fechas.Dia(CDate(FechaInicial)).ToString
        FechaFin = Fechas.Ano(CDate(FechaFinal)).ToString & Fechas.Mes(CDate(FechaFinal)).ToString & Fechas.Dia(CDate(FechaFinal)).ToString

        ' ObtenerFecha gives the 8 characters before the first dot of the path.
        FechaArchivo = ObtenerFecha(FileName)

        If FechaArchivo >= FechaInicio And FechaArchivo <= FechaFin Then
            EntreFechasArchivos = True
        Else
            EntreFechasArchivos = False
        End If

    End Function


    ''' <summary>
    ''' Tells whether a record date lies strictly inside the period. Both bounds come in as
    ''' "DD/MM/YYYY ... HH:MM" text and are rewritten as "YYYY-MM-DD HH:MM:00", so they compare as
    ''' strings against the record's "YYYY-MM-DD HH:MM:SS" text.
    ''' </summary>
    Protected Function EntreFechasRegistros(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Fecha As String) As Boolean
        Dim Dia As String
        Dim FechaGrande As String
        Dim FechaChica As String
        Dim Mes As String
        Dim Ano As String
        Dim Hora As String

        Dia = Left(FechaInicial, 2)
        Mes = Mid(FechaInicial, 4, 2)
        Ano = Mid(FechaInicial, 7, 4)
        ' The time is the last five characters of each bound, so a bound without a time part
        ' produces a garbled time field.
        Hora = Right(FechaInicial, 5)
        FechaChica = Ano & "-" & Mes & "-" & Dia & " " & Hora & ":00"

        Dia = Left(FechaFinal, 2)
        Mes = Mid(FechaFinal, 4, 2)
        Ano = Mid(FechaFinal, 7, 4)
        Hora = Right(FechaFinal, 5)
        FechaGrande = Ano & "-" & Mes & "-" & Dia & " " & Hora & ":00"

        ' Both ends are exclusive, so a record stamped exactly at a bound is left out.
        If Fecha > FechaChica And Fecha < FechaGrande Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the 8 characters before the first dot. A file named "...ABCDEFGH.txt" gives
    ''' "ABCDEFGH". InStr works on the whole string passed in, which here is a full path.
    ''' </summary>
    Protected Function ObtenerFecha(ByVal FileName As String) As String
        Dim Pos As Integer

        Pos = InStr(FileName, ".")

        Return Mid(FileName, Pos - 8, 8)
    End Function

    ''' <summary>
    ''' Turns the per-product counters from ProcesarArchivosVentas into three totals rows, Diesel,
    ''' Magna and Premium in that order, using the same six column names as the other totals
    ''' sources. The count is formatted with two decimals like the other numbers. VolDocumentado and
    ''' Dif are set to the constant "1".
    ''' </summary>
    Protected Function TotalesArchivos() As System.Collections.ICollection

        Dim rowT As DataRow
        Dim TableT As DataTable

        TableT = New DataTable

        TableT.Columns.Add(New DataColumn("Producto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("NumRecepciones", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Volumen", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Monto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("VolDocumentado", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Dif", GetType(System.String)))

        'Diesel
        rowT = TableT.NewRow
        rowT(0) = "DIESEL"
        rowT(1) = FormatNumber(CuantasDiesel.ToString, 2)
        rowT(2) = FormatNumber(VolumenDiesel.ToString, 2)
        rowT(3) = FormatCurrency(MontoDiesel.ToString, 2)
        rowT(4) = "1"
        rowT(5) = "1"
        TableT.Rows.Add(rowT)
        'Magna
        rowT = TableT.NewRow
        rowT(0) = "MAGNA"
        rowT(1) = FormatNumber(CuantasMagna.ToString, 2)
        rowT(2) = FormatNumber(VolumenMagna.ToString, 2)
        rowT(3) = FormatCurrency(MontoMagna.ToString, 2)
        rowT(4) = "1"
        rowT(5) = "1"
        TableT.Rows.Add(rowT)

        'Premium
        rowT = TableT.NewRow
        rowT(0) = "PREMIUM"
        rowT(1) = FormatNumber(CuantasPremium.ToString, 2)
        rowT(2) = FormatNumber(VolumenPremium.ToString, 2)
        rowT(3) = FormatCurrency(MontoPremium.ToString, 2)
        rowT(4) = "1"
        rowT(5) = "1"
        TableT.Rows.Add(rowT)
        Return New DataView(TableT)
    End Function

    ''' <summary>
    ''' Per-product sales summary on its own connection. For each product with Tipo 1 and a code
    ''' above 0, it compares the volume of all movements with the volume of movements with Cancelado
    ''' &lt;= 1. It also shows the amount of movements with Cancelado = 2 and the percentage gap.
    ''' </summary>
    Protected Function ResumenVentas(ByVal FechaInicial As String, ByVal FechaFinal As String) As System.Collections.ICollection

        Dim Conn As SqlConnection = Nothing
        Dim Comm As New SqlCommand
        Dim Resultado As SqlDataReader = Nothing
        Dim rowT As DataRow
        Dim TableT As DataTable

        Dim Cadena As String = ""

        Dim CadenaConexion As String = "data source=" & Application("Servidor") _
                       & ";initial catalog=" & Session("BD") _
                       & ";persist security info=True;password=" _
                       & Application("Password") & ";user id=" & _
                       Application("Usuario") & ";packet size=4096"

        TableT = New DataTable

        TableT.Columns.Add(New DataColumn("Producto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("VolumenTotal", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("VolumenSAT", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Dif. Volumen", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Dif. Pesos", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Porcentaje", GetType(System.String)))

        Try
            Conn = New SqlConnection(CadenaConexion)

            Conn.Open()

            Comm.Connection = Conn


        Catch

            Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & encripta.QuitarCambioDeLinea(Err.Description, ""))

        End Try

        Try
            ' Three correlated subqueries per product: all volume, volume with Cancelado <= 1, and
            ' amount with Cancelado = 2. Each is wrapped in isnull so that a product with no sales
            ' shows 0.
            Cadena = "Set Dateformat dmy Select Descripcion, " & _
                     "VolumenTotal=isnull((Select Sum(Volumen) From TMovs Where 	Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "'), 0), " & _
                     "VolumenSAT=isnull((Select Sum(Volumen) From TMovs Where 	Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and Cancelado <= 1), 0), " & _
                     "Diferencia=isnull((Select Sum(Monto) From TMovs Where 	Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and Cancelado = 2), 0) " & _
                     "From TProductos Where Tipo = 1 and Producto > 0 Order by Producto"

            Comm.CommandText = Cadena
            Resultado = Comm.ExecuteReader()

        Catch

            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))

        End Try

        Try

            While Resultado.Read
                rowT = TableT.NewRow
                rowT(0) = Resultado("Descripcion")

                rowT(1) = FormatNumber(Resultado("VolumenTotal"), 2)
                rowT(2) = FormatNumber(Resultado("VolumenSAT"), 2)
                ' The row cells hold formatted text, and VB converts them back to numbers for the
                ' difference. Example: total 1000 and SAT 950 give 50.00.
                rowT(3) = FormatNumber(rowT(1) - rowT(2), 2)
                rowT(4) = FormatCurrency(Resultado("Diferencia"), 2)
                ' The percentage is the volume difference over the total volume, times 100. With
                ' 50 of 1000 it shows "5.00 %".
                rowT(5) = FormatNumber((rowT(3) / rowT(1)) * 100, 2) & " %"
                TableT.Rows.Add(rowT)
            End While

        Catch

            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&ref=&error=" & encripta.QuitarCambioDeLinea(Err.Description, Cadena))

        End Try

        ' This connection is separate from the one in LlenarReporte and is closed here before the
        ' table is returned.
        Conn.Close()
        Return New DataView(TableT)

    End Function

    ''' <summary>
    ''' Builds the address of the spreadsheet version of the report. It passes only the query values
    ''' the chosen report type uses, plus the station and the title choice, and opens the address in
    ''' a named window through a page script.
    ''' </summary>
    Protected Sub temp()
        Dim ConTitulo As String
        Dim Cadena As String = ""

        Dim FechaInicial As String = Request("FechaInicial")
        Dim FechaFinal As String = Request("FechaFinal")
        Dim EmpresaInicial As String = Request("EmpresaInicial")
        Dim EmpresaFinal As String = Request("EmpresaFinal")
        Dim PosCargas As String = Request("PosCargas")
        Dim TipoReporte As String = Request("TipoReporte")
        Dim Detallado As String = Request("Detallado")
        Dim Ventas As String = Request("Ventas")

        ' ConTitulo tells the spreadsheet page whether to print the station header.
        If ChkTitulo.Checked = True Then
            ConTitulo = "1"
        Else
            ConTitulo = "0"
        End If

        Cadena = "/garretec/dispensarios/reporte_dispensarios_excel.aspx?TipoReporte=" & TipoReporte & _
                 "&NumEs=" & Session("NumEs").ToString & "&ConTitulo=" & ConTitulo & "&"

        Select Case TipoReporte
            Case "0"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            Case "1"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&Ventas=" & Ventas
            Case "16"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            Case "2"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            Case "10"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            Case "3"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&Ventas=" & Ventas
            Case "4"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&PosCargas=" & PosCargas & "&Ventas=" & Ventas
            Case "5"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&PosCargas=" & PosCargas
            Case "6"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            Case "7"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            Case "8"

            Case "9"
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal
            ' These cases compare the text of TipoReporte with numbers, so VB converts the values
            ' for the comparison.
            Case 12
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&Detallado=" & Detallado
            Case 13
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&Detallado=" & Detallado
            Case 14
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&EmpresaInicial=" & EmpresaInicial & "&EmpresaFinal=" & EmpresaFinal
            Case 15
                Cadena &= "FechaInicial=" & FechaInicial & "&FechaFinal=" & FechaFinal & "&Consumio=" & Request("Consumio").ToString & "&Detallado=" & Detallado
        End Select

        Response.Write("<script>window.open('" & Cadena & "','ReporteDispensariosExcel');</script>")

    End Sub

    Protected Function CreateDataSourceRecepciones() As Object
        Dim rowT As DataRow
        Dim TableT As DataTable

        TableT = New DataTable

        TableT.Columns.Add(New DataColumn("Producto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("NumRecepciones", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Volumen", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Monto", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("VolDocumentado", GetType(System.String)))
        TableT.Columns.Add(New DataColumn("Dif", GetType(System.String)))

        Dim i As Integer
        Dim CantDiesel, CantMagna, CantPremium, VolDiesel, VolPremium, VolMagna, VolDocMagna, VolDocDiesel, VolDocPremium As Double
        Dim Tipo As String

        CantDiesel = 0
        VolDiesel = 0
        CantPremium = 0
        VolPremium = 0
        CantMagna = 0
        VolMagna = 0

        For i = 0 To Datos.Items.Count - 1
            Try
                Datos.Items(i).Cells(5).Text = FormatNumber(CDbl(Datos.Items(i).Cells(3).Text) - CDbl(Datos.Items(i).Cells(4).Text), 2, , , TriState.False)
                If IsNumeric(Datos.Items(i).Cells(0).Text) Then
                    Datos.Items(i).Cells(0).Text = "<a href='#' onclick='verRecepcion(" & Datos.Items(i).Cells(0).Text & ")'>" & Datos.Items(i).Cells(0).Text & "<a>"
                End If
            Catch
            End Try
            Tipo = Trim(Datos.Items(i).Cells(1).Text)

            Select Case Tipo
                Case "MAGNA"
                    CantMagna += 1
                    Try
                        VolDocMagna += CDbl(Datos.Items(i).Cells(4).Text)
                    Catch
                        VolDocMagna += 0
                    End Try
                    Try
                        VolMagna += CDbl(Datos.Items(i).Cells(3).Text)
                    Catch
                        VolMagna += 0
                    End Try
                Case "PREMIUM"
                    CantPremium += 1
                    Try
                        VolDocPremium += CDbl(Datos.Items(i).Cells(4).Text)
                    Catch
                        VolDocPremium += 0
                    End Try
                    Try
                        VolPremium += CDbl(Datos.Items(i).Cells(3).Text)
                    Catch
                        VolPremium += 0
                    End Try
                Case "DIESEL"
                    CantDiesel += 1
                    Try
                        VolDocDiesel += CDbl(Datos.Items(i).Cells(4).Text)
                    Catch
                        VolDocDiesel += 0
                    End Try
                    Try
                        VolDiesel += CDbl(Datos.Items(i).Cells(3).Text)
                    Catch
                        VolDiesel += 0
                    End Try
            End Select

        Next

        If CantMagna > 0 Then
            rowT = TableT.NewRow
            rowT(0) = "MAGNA"
            rowT(1) = CantMagna.ToString
            rowT(2) = VolMagna.ToString
            rowT(3) = "1"
            rowT(4) = VolDocMagna.ToString
            rowT(5) = (VolMagna - VolDocMagna).ToString
            TableT.Rows.Add(rowT)
        End If

        If CantPremium > 0 Then
            rowT = TableT.NewRow
            rowT(0) = "PREMIUM"
            rowT(1) = CantPremium.ToString
            rowT(2) = VolPremium.ToString
            rowT(3) = "1"
            rowT(4) = VolDocPremium.ToString
            rowT(5) = (VolPremium - VolDocPremium).ToString
            TableT.Rows.Add(rowT)
        End If

        If CantDiesel > 0 Then
            rowT = TableT.NewRow
            rowT(0) = "DIESEL"
            rowT(1) = CantDiesel.ToString
            rowT(2) = VolDiesel.ToString
            rowT(3) = "1"
            rowT(4) = VolDocDiesel.ToString
            rowT(5) = (VolDiesel - VolDocDiesel).ToString
            TableT.Rows.Add(rowT)
        End If

        Dim dataview As DataView
        dataview = New DataView(TableT)

        CreateDataSourceRecepciones = dataview
    End Function

    ''' <summary>
    ''' Writes the Datos grid as comma-separated text to a fixed file in the temporary folder, one
    ''' line per row. It then opens the file through the download handler in a new window. Cell text
    ''' is written as rendered, with no quoting, so a comma inside a value adds a column.
    ''' </summary>
    Private Sub LinkTexto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkTexto.Click
        Dim FSO
        Dim fs
        Dim Archivo As String

        Archivo = "/garretec/temporales/MovimientosGasolinera.txt"
        FSO = CreateObject("Scripting.FileSystemObject")
        fs = FSO.CreateTextFile(Server.MapPath(Archivo))

        Dim i As Integer
        Dim j As Integer

        For i = 0 To Datos.Items.Count - 1
            ' The number of columns is taken from the first row and applied to every row.
            For j = 0 To Datos.Items(0).Cells.Count - 1
                If j > 0 Then
                    fs.write(",")
                End If
                fs.write(Datos.Items(i).Cells(j).Text)
            Next
            fs.write(vbCrLf)

        Next

        fs.close()
        fs = Nothing
        FSO = Nothing

        Response.Write("<script>window.open('/garretec/radecexe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath(Archivo), "\", "/") & "');</script>")

    End Sub

    ''' <summary>
    ''' Strips everything except digits and commas so the value can go into an "in (...)" list or a
    ''' numeric comparison. Example: "1, 2;3" becomes "1,23". Nothing is returned unchanged.
    ''' </summary>
    Private Function SoloNumeros(ByVal Valor As String) As String
        If Valor Is Nothing Then Return Nothing
        Return System.Text.RegularExpressions.Regex.Replace(Valor, "[^0-9,]", "")
    End Function

End Class
