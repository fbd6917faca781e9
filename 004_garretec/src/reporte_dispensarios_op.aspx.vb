' Builds station reports inside a web page. Page_Load calls LlenarReporte, which copies the
' filters from the request into a classReportes.RegReportes and reads the station's IVA. It then
' picks a classReportes query by the TipoReporte value, binds the results to the Datos and Totales
' grids, and finally reformats, sums or hides cells for that report. LinkButton1 rebuilds the same
' report and sends it with a spreadsheet content type. The file helpers pick out files whose names
' carry a date in range and parse pipe-delimited sales or reception lines from the paths listed in
' DatosArchivos; ProcesarArchivosVentas fills per-product class fields that TotalesArchivos later
' reads, so it must run first. CreateDataSourceRecepciones reads the already bound Datos grid, so
' it only yields rows after Datos.DataBind.
Partial Public Class reporte_dispensarios_op
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Per-product running sums of volume, amount and record count, kept across every file
    ''' ProcesarArchivosVentas reads in one request. ASP.NET creates a new page instance per
    ''' request, so they start at zero each time, and TotalesArchivos turns them into its three
    ''' rows.
    ''' </summary>
    Dim VolumenMagna, VolumenPremium, VolumenDiesel, MontoMagna, MontoPremium, MontoDiesel, CuantasMagna, CuantasPremium, CuantasDiesel As Double

    ''' <summary>
    ''' Runs before Load; InitializeComponent has an empty body, so this step adds nothing beyond
    ''' the designer pattern.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        '
        'CODEGEN: ESTA LLAMADA ES REQUERIDA POR EL Diseñador de Web Forms de ASP.NET.
        '
        InitializeComponent()
    End Sub

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included, so a LinkButton1 click builds the report here and
    ''' then again inside its click handler.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Introducir aquí el código de usuario para inicializar la página
        LlenarReporte()

    End Sub
    ''' <summary>
    ''' Fills the page in three passes: filters and header labels, then a TipoReporte dispatch that
    ''' sets data sources and titles, then a second dispatch that formats, totals or hides what the
    ''' grids hold after binding. The second pass works on rendered cell text by index, so changing
    ''' the column order in the grids' markup shifts which value each index touches.
    ''' </summary>
    Protected Sub LlenarReporte()
        ' Loop index reused by every formatting loop below; the footer code also writes it out as
        ' text.
        Dim Registros As Integer
        Dim Conexion As String = Application("Conexion")
        Dim Condiciones As New classReportes.RegReportes
        Dim Reportes As New classReportes
        Dim Empresa As String = ""
        ' Filled only by the post-binding loops of reports 20 and 15; in report 20, TotalIVA holds
        ' the IEPS sum and Cantidad1 the IVA sum.
        Dim TotalVolumen, TotalSubTotal, TotalTotal, TotalIVA, Cantidad1 As Double
        Dim Producto As String

        ' Request() looks in the query string, then form fields, cookies and server variables, so
        ' the same filters work from a link or from a posted form.
        Condiciones.FechaInicial = Fechas.FechaHora(Request("FechaInicial"))
        Condiciones.FechaFinal = Fechas.FechaHora(Request("FechaFinal"))
        Condiciones.EmpresaInicial = Request("EmpresaInicial")
        Condiciones.EmpresaFinal = Request("EmpresaFinal")
        ' PosCargas stays text while PosCarga below becomes an integer; both reach the report
        ' queries through Condiciones.
        Condiciones.PosCargas = Request("PosCargas")
        ' PosCarga and Consumio are converted directly, so a non-numeric value makes the
        ' conversion throw. A blank Consumio leaves it at 0.
        Condiciones.PosCarga = CInt(Request("PosCarga"))
        Condiciones.Canceladas = Request("Canceladas")
        If Request("Consumio") <> "" Then Condiciones.Consumio = CDbl(Request("Consumio"))
        ' The request key is TTFactura even though the field it feeds is TipoFactura.
        Condiciones.TipoFactura = Request("TTFactura")
        ' Ventas also decides, for reports 1, 3 and 4, whether the title below is wrapped in
        ' quotation marks.
        Condiciones.Ventas = Request("Ventas")

        ' The station's IVA, read as reporte_dispensarios reads it; report 20 divides by it.
        Using Conn As New SqlClient.SqlConnection(Conexion)
            ' The station number comes from the session and is passed as a parameter; CInt of a
            ' missing session value gives 0.
            Dim Comm As New SqlClient.SqlCommand("Select IVA From TEstaciones Where NumEs = @NumEs", Conn)
            Comm.Parameters.AddWithValue("@NumEs", CInt(Session("NumEs")))
            Conn.Open()
            ' With no matching station row, ExecuteScalar returns Nothing and the label is left
            ' empty; report 20 then cannot convert it with CDbl.
            LIVA.Text = Comm.ExecuteScalar()
        End Using

        ' Shows the requested range; report 1 overwrites it later with the dates found in its
        ' first row.
        LPeriodo.Text = CStr(Condiciones.FechaInicial) & " a " & CStr(Condiciones.FechaFinal)
        LFechaEmision.Text = Fechas.FechaHora(CStr(Now))

        ' TipoReporte is compared as text; a value with no matching Case leaves both data sources
        ' unset and only the header labels filled.
        Select Case Request("TipoReporte")
            ' Datos takes the detail rows and Totales the summary rows, while Titulo1 and Titulo2
            ' head those two grids.
            Case "0"
                'Resumen de Gasolinera
                Datos.DataSource = Reportes.ReporteResumenGasolinera(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalResumenGasolinera(Condiciones)
                Titulo.Text = "Resumen de Gasolinera"
                Titulo1.Text = "Total de Ventas"
                Titulo2.Text = "Total de Recepciones"
            Case "1"
                'Conciliacion Tanques Dispensarios
                Datos.DataSource = Reportes.ReporteConciliacion(Condiciones)
                ' When a Ventas filter is present, the title is wrapped in literal quote
                ' characters; when Ventas is empty, it shows plain.
                Select Case Condiciones.Ventas
                    Case ""
                        Titulo.Text = "Conciliacion Tanques Dispensarios"
                    Case Else
                        Titulo.Text = """Conciliacion Tanques Dispensarios"""
                End Select
                Titulo1.Text = "Entradas y Salidas"
            Case "16"
                'Resumen Ventas Por Producto
                Datos.DataSource = Reportes.ReporteResumenVentas(Condiciones)
                ' Report 16 sets only the heading of the detail grid, so Titulo keeps whatever
                ' text the markup gives it.
                Titulo1.Text = "Resumen Ventas"
            Case "2"
                'Recepciones In y Out
                Datos.DataSource = Reportes.ReporteRecepciones(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalRecepciones(Condiciones)
                Titulo.Text = "Recepciones en Tanques"
                Titulo1.Text = "Recepciones"
                Titulo2.Text = "Total de Recepciones"
            Case "18"
                'Documentos Recepciones
                Datos.DataSource = Reportes.ReporteDocumentosRecepciones(Condiciones)
                Titulo.Text = "Documentos de Recepciones"
                Titulo1.Text = "Documentos de Recepciones"
                Titulo2.Text = "Total de Documentos de Recepciones"
            Case "10"
                'Existencias en Tanques
                Datos.DataSource = Reportes.ReporteExistencias(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalExistencias(Condiciones)
                Titulo.Text = "Existencia en Tanques"
                Titulo1.Text = "Existencias"
                Titulo2.Text = "Promedio de Existencias"
            Case "3"
                'Reporte Ventas en General
                Datos.DataSource = Reportes.ReporteVentasGeneral(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalVentasGeneral(Condiciones)
                Select Case Condiciones.Ventas
                    Case ""
                        Titulo.Text = "Reporte de Ventas en General"
                    Case Else
                        Titulo.Text = """Reporte de Ventas en General"""
                End Select
                Titulo1.Text = "Ventas"
                Titulo2.Text = "Total de Ventas por Producto"
            Case "20"
                'Resumen Ventas con IEPS
                Datos.DataSource = Reportes.ReporteVentasConIEPS(Condiciones)
                ' Report 20's rows are recomputed after binding from cells 1, 2 and 6 plus the IVA
                ' held in LIVA.
                Titulo1.Text = "Resumen de Ventas con IEPS"
            Case "21"
                'Resumen Ventas Tipo
                Datos.DataSource = Reportes.ReporteResumenTipoVentas(Condiciones)
                Titulo1.Text = "Resumen de Ventas Tipo Venta"
            Case "4"
                'Resumen Ventas por Posicion de Carga
                Datos.DataSource = Reportes.ReporteResumenPosCarga(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalResumenPosCarga(Condiciones)
                Select Case Condiciones.Ventas
                    Case ""
                        Titulo.Text = "Reporte de Ventas Por Posicion de Carga"
                    Case Else
                        Titulo.Text = """Reporte de Ventas Por Posicion de Carga"""
                End Select
                Titulo1.Text = "Posiciones de Carga"
                Titulo2.Text = "Total de Ventas por Producto"
            Case "17"
                'Ventas por Posicion de Carga
                Datos.DataSource = Reportes.ReporteVentasPosCarga(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalVentasPosCarga(Condiciones)
                Titulo.Text = "Reporte por Posicion de Carga"
                Titulo1.Text = "Ventas"
                Titulo2.Text = "Total de Ventas por Producto"
            Case "5"
                'Totalizadores
                Datos.DataSource = Reportes.ReporteTotalizadores(Condiciones)
                Titulo.Text = "Reporte de Totalizadores"
                Titulo1.Text = "Totalizadores de Posiciones de Carga"
            Case "6"
                'Cortes de Turno
                Datos.DataSource = Reportes.ReporteCortesTurno(Condiciones)
                Totales.DataSource = Reportes.ReporteGlobalCortesTurno(Condiciones)
                Titulo.Text = "Reporte de Cortes de Turno"
                Titulo1.Text = "Cortes de Turno"
                Titulo2.Text = "Total de Cortes de Turno"
            Case "7"
                'Bitacora General
                Datos.DataSource = Reportes.ReporteBitacora(Condiciones)
                Titulo.Text = "Bitacora General"
            Case "8"
                Datos.DataSource = Reportes.ReporteListadoEmpresas(Condiciones)
                Titulo.Text = "Listado Empresas"
            Case "9"
                'Movimientos Depurados
                Datos.DataSource = Reportes.ReporteMovimientosDepurados(Condiciones)
                Titulo.Text = "Movimientos Depurados"
            Case "11"
                'Reporte de Cambio de Estado en Dispensarios
                Datos.DataSource = Reportes.ReporteAlarmaDispensarios(Condiciones)
                Titulo.Text = "Reporte de Cambio de Estado en Dispensarios"
            Case "12"
                'Ventas Archivos SAT
                Titulo.Text = "Ventas Archivos SAT"
                ' Report 12 binds the file list first, then Datos, and fills Totales from
                ' TotalesArchivos instead of from a query.
                DatosArchivos.DataBind()
                Datos.DataBind()
                ' TotalesArchivos turns the class-level sums into rows; those sums grow only
                ' inside ProcesarArchivosVentas, so the rows show whatever it accumulated earlier
                ' in this request.
                Totales.DataSource = TotalesArchivos()
                Totales.DataBind()
                ' Column 1 is hidden and the footers are set after the first bind; the grid is
                ' bound again below because DataGrid builds its footer cells from FooterText at
                ' bind time.
                Totales.Columns(1).Visible = False
                Totales.Dispose()
                Totales.Columns(3).FooterText = FormatCurrency(TotalTotal, 2)
                Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)

                ' This second bind makes the footer texts set just above appear in the footer row.
                Totales.DataSource = TotalesArchivos()
                Totales.DataBind()
            Case "13"
                'Recepciones Archivos SAT
                Empresa = ""
                ' Empty Empresa and Producto make the two text checks that follow, the footer
                ' Select and report 14's row formatting, skip their bodies.
                Producto = ""
                Titulo.Text = "Recepciones Archivos SAT"
                DatosArchivos.DataBind()
                Datos.DataBind()
            Case "14"
                'Reporte de Facturas
                Titulo.Text = "Reporte de Facturas"
            ' No data source is assigned here for reports 14 and 15; the later pass only formats
            ' what Datos holds after the shared bind.
            Case "15"
                'Reporte de Clientes Principales
                Titulo.Text = "Reporte de Clientes Principales"
        End Select
        ' The report results go to the grids.
        Datos.DataBind()
        ' Both grids are bound for every report, so the Items counts read in the second pass
        ' reflect this request.
        Totales.DataBind()

        ' Footer figures and column visibility for each report are applied only when Producto is
        ' non-empty; cases with an empty body leave the bound grid as it is.
        If Producto <> "" Then
            Select Case Request("TipoReporte")
                Case "0"
                    ' Column 3 is hidden, and columns 1 and 2 get the loop count and the total
                    ' volume as footer text.
                    Totales.Columns(3).Visible = False
                    Totales.Dispose()
                    Totales.Columns(1).FooterText = CStr(Registros)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "1"
                Case "2"
                    Totales.Columns(3).Visible = False
                    Totales.Dispose()
                    Totales.Columns(1).FooterText = CStr(Registros)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "18"
                Case "10"
                    Totales.Columns(3).Visible = False
                    Totales.Columns(1).Visible = False
                    Totales.Dispose()
                    Totales.Columns(1).FooterText = CStr(Registros)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "3"
                    Totales.Columns(1).Visible = False
                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(TotalTotal, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "4"
                    Totales.Columns(1).Visible = False
                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(TotalTotal, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "17"
                    'Ventas por Posicion de Carga
                    Totales.Columns(1).Visible = False
                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(TotalTotal, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "5"
                Case "6"
                    'Cortes de Turno
                    Totales.Columns(1).Visible = False
                    Totales.Dispose()
                    Totales.Columns(3).FooterText = FormatCurrency(TotalTotal, 2)
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Case "14"
                    'Reporte de Facturas 
                    Totales.Columns(1).Visible = False
                    Totales.Dispose()
                    Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                    Totales.Columns(3).FooterText = FormatCurrency(TotalTotal, 2)
                Case "15"
                    'Reporte de Clientes Principales 
            End Select
        End If

        'Para Poner el Extra en los totales
        'Extra al Final de cada concepto
        Select Case Request("TipoReporte")
            ' Second pass. For most reports, an empty Datos hides that grid and Titulo1 and shows
            ' a message in LArriba, and an empty Totales does the same with Titulo2 and LAbajo.
            Case "0"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    ' Cell 2 is rewritten as currency with two decimals in the server culture;
                    ' cell text that is not numeric makes FormatCurrency throw.
                    For Registros = 0 To Datos.Items.Count - 1
                        'Formato de Moneda a Montos----------------------------------------
                        Datos.Items(Registros).Cells(2).Text = FormatCurrency(Datos.Items(Registros).Cells(2).Text, 2)
                    Next
                End If

                ' Report 0's Totales grid holds receptions, so its empty message speaks of
                ' receptions, not sales.
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If
            Case "1"
                'Conciliaciones Entre Tanques y Dispensarios
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                Else
                    ' Cells 0 and 1 of the first row become the period label, so the header shows
                    ' the range the data covers rather than the one requested.
                    LPeriodo.Text = Datos.Items(0).Cells(0).Text & " a " & Datos.Items(0).Cells(1).Text
                End If
            Case "2"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If
            Case "18"
                ' Report 18 rebuilds Totales from the rows already bound in Datos;
                ' CreateDataSourceRecepciones also writes each row's volume difference into Datos
                ' cell 4.
                Totales.DataSource = CreateDataSourceRecepciones()
                Totales.DataBind()

                ' Column 3 is hidden, columns 4 and 5 are shown, and the headers of columns 2 and
                ' 4 are relabelled, all before the second bind so the header and footer cells pick
                ' the new text up.
                Totales.Columns(3).Visible = False
                Totales.Columns(4).Visible = True
                Totales.Columns(5).Visible = True
                Totales.Columns(1).FooterText = CStr(Registros)
                Totales.Columns(5).FooterText = FormatNumber(TotalVolumen - TotalTotal, 2)
                Totales.Columns(2).FooterText = FormatNumber(TotalVolumen, 2)
                Totales.Columns(4).FooterText = FormatNumber(TotalTotal, 2)
                Totales.Columns(2).HeaderText = "Vol. Documentado"
                Totales.Columns(4).HeaderText = "Vol. Recepcion"

                ' Bound a second time so the texts just set appear; the rows are recomputed from
                ' the unchanged Datos cells and come out the same.
                Totales.DataSource = CreateDataSourceRecepciones()
                Totales.DataBind()


                ' Checked after the rebind; a Datos with no rows gives an empty summary and so the
                ' LAbajo message.
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If
            Case "9"
                'Movimientos Depurados
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                Else
                    ' Cell 3 holds a date and is rewritten through Fechas.FechaHora row by row.
                    For Registros = 0 To Datos.Items.Count - 1
                        'Formato de Fecha
                        Datos.Items(Registros).Cells(3).Text = Fechas.FechaHora(Datos.Items(Registros).Cells(3).Text)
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
                    ' For each row, the date in cell 1 goes through Fechas.FechaHora and the
                    ' amount in cell 7 becomes currency.
                    For Registros = 0 To Datos.Items.Count - 1
                        'Formato de Fecha
                        Datos.Items(Registros).Cells(1).Text = Fechas.FechaHora(Datos.Items(Registros).Cells(1).Text)
                        Datos.Items(Registros).Cells(7).Text = FormatCurrency(Datos.Items(Registros).Cells(7).Text, 2)
                    Next
                End If

                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                End If
            Case "20"
                'Resumen Ventas con IEPS
                For Registros = 0 To Datos.Items.Count - 1
                    ' Each row is rebuilt from bound cells: cell 3 = cell 1 × volume (cell 2)
                    ' gives the IEPS, cell 4 = (total in cell 6 − IEPS) ÷ (1 + IVA/100) gives the
                    ' subtotal, and cell 5 = subtotal × IVA/100. Example: cell 1 = 0.5, volume
                    ' 100, total 1210 and IVA 16 give IEPS 50, subtotal 1160 ÷ 1.16 = 1000 and IVA
                    ' 160, and 50 + 1000 + 160 = 1210.
                    Datos.Items(Registros).Cells(3).Text = CDbl(Datos.Items(Registros).Cells(1).Text) * CDbl(Datos.Items(Registros).Cells(2).Text)
                    ' Cell 4 reads the cell 3 written just before it, and cell 5 reads cell 4, so
                    ' these assignments must stay in this order; each Double result is stored back
                    ' as cell text.
                    Datos.Items(Registros).Cells(4).Text = (CDbl(Datos.Items(Registros).Cells(6).Text) - CDbl(Datos.Items(Registros).Cells(3).Text)) / (1 + (CDbl(LIVA.Text) / 100))
                    Datos.Items(Registros).Cells(5).Text = (CDbl(Datos.Items(Registros).Cells(4).Text) * (CDbl(LIVA.Text) / 100))
                    ' The sums are taken before the lines below replace the cells with grouped or
                    ' currency text, so they add plain numbers.
                    TotalVolumen += CDbl(Datos.Items(Registros).Cells(2).Text)
                    TotalIVA += CDbl(Datos.Items(Registros).Cells(3).Text)
                    TotalSubTotal += CDbl(Datos.Items(Registros).Cells(4).Text)
                    Cantidad1 += CDbl(Datos.Items(Registros).Cells(5).Text)
                    TotalTotal += CDbl(Datos.Items(Registros).Cells(6).Text)
                    Datos.Items(Registros).Cells(2).Text = FormatNumber(Datos.Items(Registros).Cells(2).Text, 2)
                    ' The IEPS amount keeps four decimals, while the money cells get currency
                    ' format with two.
                    Datos.Items(Registros).Cells(3).Text = FormatNumber(Datos.Items(Registros).Cells(3).Text, 4)
                    Datos.Items(Registros).Cells(4).Text = FormatCurrency(Datos.Items(Registros).Cells(4).Text, 2)
                    Datos.Items(Registros).Cells(5).Text = FormatCurrency(Datos.Items(Registros).Cells(5).Text, 2)
                    Datos.Items(Registros).Cells(6).Text = FormatCurrency(Datos.Items(Registros).Cells(6).Text, 2)
                Next
                ' Titulo2 receives raw HTML: a bordered table of the five sums at two decimals
                ' each, with TotalIVA shown as the IEPS total and Cantidad1 as the IVA total.
                Titulo2.Text = "<table border='1' width='40%'><tr><td>Volumen Total</td><td align='right'>" & FormatNumber(TotalVolumen, 2) & _
                "</td></tr><tr><td>IEPS Total</td><td align='right'>" & FormatNumber(TotalIVA, 2) & _
                                "</td></tr><tr><td>SubTotal</td><td align='right'>" & FormatNumber(TotalSubTotal, 2) & _
                                "</td></tr><tr><td>IVA Total</td><td align='right'>" & FormatNumber(Cantidad1, 2) & _
                                "</td></tr><tr><td>Total</td><td align='right'>" & FormatNumber(TotalTotal, 2) & "</td></tr></table>"
            Case "21"
                'Resumen Ventas Tipo
                For Registros = 0 To Datos.Items.Count - 1
                    ' Report 21 only formats cell 2 as a number and cell 3 as currency; it shows
                    ' no message when empty.
                    Datos.Items(Registros).Cells(2).Text = FormatNumber(Datos.Items(Registros).Cells(2).Text, 2)
                    Datos.Items(Registros).Cells(3).Text = FormatCurrency(Datos.Items(Registros).Cells(3).Text, 2)
                Next
            ' Report 4 gets no formatting or empty-state handling in this pass.
            Case "4"
                'Resumen de Ventas por Posicion de Carga
            Case "17"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    For Registros = 0 To Datos.Items.Count - 1
                        'Formato de Fecha
                        Datos.Items(Registros).Cells(1).Text = Fechas.FechaHora(Datos.Items(Registros).Cells(1).Text)
                        ' Cells 1 and 2 are dates and cell 5 a volume; cells 6 and 7 are left raw
                        ' because the check below converts them with CDbl.
                        Datos.Items(Registros).Cells(2).Text = Fechas.FechaHora(Datos.Items(Registros).Cells(2).Text)
                        Datos.Items(Registros).Cells(5).Text = FormatNumber(Datos.Items(Registros).Cells(5).Text, 2)

                        ' A row is painted red when its cell 6 differs by more than 1 from cell 7
                        ' of the row above and both rows carry the same product text in cell 4.
                        ' Example: the previous row ends at 1500.0 and this one starts at 1502.5
                        ' for the same product; |1502.5 − 1500.0| = 2.5 > 1, so it turns red. A
                        ' gap of 0.8, or a change of product, leaves it as is.
                        If Registros > 0 Then
                            Dim VolFinal As Double = CDbl(Datos.Items(Registros - 1).Cells(7).Text)
                            Dim Producto1 As String = Datos.Items(Registros - 1).Cells(4).Text
                            Dim Volumen As Double = Math.Abs(CDbl(Datos.Items(Registros).Cells(6).Text) - VolFinal)
                            ' VB's And evaluates both sides, and the product test is an exact text
                            ' match, so the cells must agree character for character.
                            If Volumen > 1 And Datos.Items(Registros).Cells(4).Text = Producto1 Then
                                Datos.Items(Registros).ForeColor = System.Drawing.Color.Red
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
            Case "6"
                'Cortes de Turno
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUN CORTE DE TURNO EN ESE PERIODO"
                Else
                    ' For each row, cell 10 holds a date and cell 2 an amount.
                    For Registros = 0 To Datos.Items.Count - 1
                        'Formato de Fecha
                        Datos.Items(Registros).Cells(10).Text = Fechas.FechaHora(Datos.Items(Registros).Cells(10).Text)
                        Datos.Items(Registros).Cells(2).Text = FormatCurrency(Datos.Items(Registros).Cells(2).Text, 2)
                    Next
                End If
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUN CORTE DE TURNO EN ESE PERIODO"
                End If
            ' For report 14, row formatting runs only when Empresa is non-empty, while the Totales
            ' empty check below runs either way.
            Case "14"
                'Reporte de Facturas
                If Empresa <> "" Then
                    If Datos.Items.Count = 0 Then
                        Datos.Visible = False
                        Titulo1.Visible = False
                        LArriba.Visible = True
                        LArriba.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                    Else
                        For Registros = 0 To Datos.Items.Count - 1
                            Datos.Items(Registros).Cells(5).Text = FormatCurrency(Datos.Items(Registros).Cells(5).Text, 2)
                            Datos.Items(Registros).Cells(6).Text = FormatCurrency(Datos.Items(Registros).Cells(6).Text, 2)
                            Datos.Items(Registros).Cells(7).Text = FormatCurrency(Datos.Items(Registros).Cells(7).Text, 2)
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
                'Reporte de Clientes Principales
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                Else
                    For Registros = 0 To Datos.Items.Count - 1
                        ' The cell text is converted to Double implicitly by +=, and the sums must
                        ' be taken before the cells are replaced by currency text.
                        TotalVolumen += Datos.Items(Registros).Cells(5).Text
                        TotalSubTotal += Datos.Items(Registros).Cells(6).Text
                        TotalTotal += Datos.Items(Registros).Cells(7).Text

                        Datos.Items(Registros).Cells(5).Text = FormatCurrency(Datos.Items(Registros).Cells(5).Text, 2)
                        Datos.Items(Registros).Cells(6).Text = FormatCurrency(Datos.Items(Registros).Cells(6).Text, 2)
                        Datos.Items(Registros).Cells(7).Text = FormatCurrency(Datos.Items(Registros).Cells(7).Text, 2)
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Export path: rebuilds the report, shows or hides PanelTitulo according to ChkTitulo, and
    ''' changes the response content type so the browser hands the rendered page HTML to a
    ''' spreadsheet application.
    ''' </summary>
    Private Sub LinkButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton1.Click
        LlenarReporte()

        If ChkTitulo.Checked = False Then
            PanelTitulo.Visible = False
        Else
            PanelTitulo.Visible = True
        End If
        Response.ContentType = "application/vnd.ms-excel"
    End Sub

    ''' <summary>
    ''' Collects the full paths of files that match the Busqueda pattern and whose name date passes
    ''' EntreFechasArchivos. It takes those in Directorio first, then, depth-first, those in each
    ''' subdirectory in the order GetDirectories returns. GetDirectories throws if Directorio does
    ''' not exist, before any file is looked at.
    ''' </summary>
    Protected Function ProcesarDirectorio(ByVal Directorio As String, ByVal Busqueda As String, ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection
        Dim Resultado As New ArrayList
        Dim Dir As String
        Dim sSubdirectorios() As String = System.IO.Directory.GetDirectories(Directorio)
        Dim Item As ICollection
        Dim Archivo As String

        For Each Archivo In System.IO.Directory.GetFiles(Directorio, Busqueda)
            If EntreFechasArchivos(FechaInicial, FechaFinal, Archivo) Then
                ' Inserting at Count appends, so a folder's own files stay ahead of the results
                ' from its subfolders.
                Resultado.Insert(Resultado.Count, Archivo)
            End If
        Next

        For Each Dir In sSubdirectorios
            Item = ProcesarDirectorio(Dir, Busqueda, FechaInicial, FechaFinal)
            ' Empty subtrees are skipped, and non-empty ones are appended as one block.
            If Item.Count > 0 Then
                Resultado.InsertRange(Resultado.Count, Item)
            End If
        Next
        Return Resultado
    End Function

    ''' <summary>
    ''' For every path in cell 0 of DatosArchivos, reads pipe-delimited lines and keeps detail
    ''' records (first field "D") whose field 10 timestamp is in range. Each kept record becomes one
    ''' row and adds its volume, amount and count to the class fields for its product. Fields used:
    ''' 3 movement number, 4 dispenser, 5 hose, 6 product code, 7 volume, 8 price, 9 amount, 10
    ''' timestamp.
    ''' </summary>
    Protected Function ProcesarArchivosVentas(ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection
        Dim Resultado As New ArrayList
        Dim Archivo As System.IO.StreamReader
        Dim Concepto As String
        Dim Posicion As Integer
        Dim Fila As DataRow
        Dim Tabla As New DataTable
        Tabla.Columns.Add(New DataColumn("No. Mov", GetType(Integer)))
        Tabla.Columns.Add(New DataColumn("Dispensario", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Manguera", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Producto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Volumen", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Precio", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Monto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Fecha", GetType(String)))

        Dim Info As Array
        For Posicion = 0 To DatosArchivos.Items.Count - 1
            ' The path comes from the grid's rendered cell text, so DatosArchivos must already be
            ' bound when this runs.
            Archivo = System.IO.File.OpenText(DatosArchivos.Items(Posicion).Cells(0).Text)
            Archivo.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            ' Peek returns -1 at the end of the stream, which ends the loop; blank lines are
            ' skipped after trimming.
            Do While Archivo.Peek > -1
                Try
                    Concepto = Trim(Archivo.ReadLine)

                    If Concepto <> "" Then
                        ' Fields are split on "|" with binary comparison; a "D" record with fewer
                        ' than 11 fields raises an index error below and lands in the Catch.
                        Info = Split(Concepto, "|", , CompareMethod.Binary)

                        If Info(0) = "D" Then
                            ' Only the first 16 characters of the timestamp are compared, as text,
                            ' against the "yyyy-mm-dd hh:mm" bounds EntreFechasRegistros builds,
                            ' so the file's timestamps must begin in that same layout.
                            If EntreFechasRegistros(FechaInicial, FechaFinal, Left(Info(10), 16)) Then
                                Fila = Tabla.NewRow
                                Fila(0) = CInt(Info(3))
                                Fila(1) = Info(4)
                                Fila(2) = Info(5)

                                ' Only the three codes listed set a product name and update the
                                ' sums; a row with any other code is still added, with an empty
                                ' product cell and no effect on the totals.
                                Select Case Info(6)
                                    Case "32011"
                                        Fila(3) = "Magna"
                                        ' Info(7) and Info(9) are strings that += converts
                                        ' implicitly to Double, using the server culture's number
                                        ' format.
                                        VolumenMagna += Info(7)
                                        CuantasMagna = CuantasMagna + 1
                                        MontoMagna += Info(9)
                                    Case "32012"
                                        Fila(3) = "Premium"
                                        VolumenPremium += Info(7)
                                        CuantasPremium = CuantasPremium + 1
                                        MontoPremium += Info(9)
                                    Case "34006"
                                        Fila(3) = "Diesel"
                                        VolumenDiesel += Info(7)
                                        CuantasDiesel = CuantasDiesel + 1
                                        MontoDiesel += Info(9)
                                End Select
                                Fila(4) = FormatNumber(Info(7), 2)
                                Fila(5) = FormatCurrency(Info(8), 2)
                                Fila(6) = FormatCurrency(Info(9), 2)
                                ' The full timestamp field, not just its first 16 characters, is
                                ' formatted through Fechas.FechaHora for display.
                                Fila(7) = Fechas.FechaHora(CStr(Info(10)))
                                Tabla.Rows.Add(Fila)
                            End If
                        End If
                    End If
                Catch
                    ' Any failure on a line closes the file and redirects to the configured error
                    ' page with code 1106 and the error text; Response.Redirect(url) ends the
                    ' response, so no further lines or files are read.
                    Archivo.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=1106&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
                End Try
            Loop
            Archivo.Close()
        Next
        ' The table is returned wrapped in a DataView, which meets the ICollection return type and
        ' can be bound directly to a grid.
        Dim Vistas As New DataView(Tabla)
        Return Vistas
    End Function

    ''' <summary>
    ''' Same reading loop as ProcesarArchivosVentas, but every non-blank line is treated as a
    ''' record, with no first-field filter. The fields used are 3 tank, 4 product code, 7 received
    ''' volume, 13 documented volume, 15 timestamp, 17 record kind and 18 relation number, so each
    ''' line needs at least 19 fields or the Catch redirects.
    ''' </summary>
    Protected Function ProcesarArchivosRecepciones(ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection
        Dim Resultado As New ArrayList
        Dim Archivo As System.IO.StreamReader
        Dim Concepto As String
        Dim Posicion As Integer
        Dim Fila As DataRow
        Dim Tabla As New DataTable
        Tabla.Columns.Add(New DataColumn("TipoRecepcion", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Tanque", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Producto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Volumen Documentado", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Volumen Recepcion", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Fecha Recepcion", GetType(String)))
        Tabla.Columns.Add(New DataColumn("NumRelacion", GetType(String)))

        Dim Info As Array
        For Posicion = 0 To DatosArchivos.Items.Count - 1
            Archivo = System.IO.File.OpenText(DatosArchivos.Items(Posicion).Cells(0).Text)
            Archivo.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            Do While Archivo.Peek > -1
                Try
                    Concepto = Trim(Archivo.ReadLine)

                    If Concepto <> "" Then
                        Info = Split(Concepto, "|", , CompareMethod.Binary)
                        If EntreFechasRegistros(FechaInicial, FechaFinal, Left(Info(15), 16)) Then
                            Fila = Tabla.NewRow
                            ' Record kinds "0", "DR" and "DD" get readable labels, and the three
                            ' product codes below get names; any other value leaves its cell
                            ' empty, but the row is still kept.
                            Select Case Info(17)
                                Case "0"
                                    Fila(0) = "Cabecera"
                                Case "DR"
                                    Fila(0) = "D. Recepcion"
                                Case "DD"
                                    Fila(0) = "D. Documento"
                            End Select
                            Fila(1) = Info(3)
                            Select Case Info(4)
                                Case "32011"
                                    Fila(2) = "Magna"
                                Case "32012"
                                    Fila(2) = "Premium"
                                Case "34006"
                                    Fila(2) = "Diesel"
                            End Select
                            Fila(3) = FormatNumber(Info(13), 2)
                            Fila(4) = FormatNumber(Info(7), 2)
                            Fila(5) = Fechas.FechaHora(CStr(Info(15)))
                            Fila(6) = Info(18)
                            Tabla.Rows.Add(Fila)
                        End If
                    End If
                Catch
                    ' As in the sales reader, a bad line closes the file and redirects with code
                    ' 1106, which ends the response.
                    Archivo.Close()
                    Response.Redirect(Application("PaginaError") + "?back=-1&err=1106&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
                End Try
            Loop
            Archivo.Close()
        Next
        Dim Vistas As New DataView(Tabla)
        Return Vistas
    End Function

    ''' <summary>
    ''' Widens the range by one day at each end, writes both ends as year, month and day strings
    ''' from Fechas joined together, and returns what they share. When both strings are equal, the
    ''' whole string is returned; otherwise the loop grows a prefix of Inicio for as long as InStr
    ''' still finds it anywhere inside Final.
    ''' </summary>
    Protected Function GeneraBusqueda(ByVal FechaInicial As String, ByVal FechaFinal As String) As String
        Dim Resultado As String
        Dim Final, Inicio As String
        Dim Posicion As Integer

        FechaInicial = DateAdd(DateInterval.Day, -1, CDate(FechaInicial)).ToString
        FechaFinal = DateAdd(DateInterval.Day, 1, CDate(FechaFinal)).ToString

        Posicion = 1
        Inicio = Fechas.Ano(CDate(FechaInicial)).ToString & Fechas.Mes(CDate(FechaInicial)).ToString & Fechas.Dia(CDate(FechaInicial)).ToString
        Final = Fechas.Ano(CDate(FechaFinal)).ToString & Fechas.Mes(CDate(FechaFinal)).ToString & Fechas.Dia(CDate(FechaFinal)).ToString

        If Inicio = Final Then
            Resultado = Inicio
        Else
            ' Example: with Inicio "12345" and Final "12399", the prefixes "1", "12" and "123" are
            ' found but "1234" is not, so the result is "123". If even the first character of
            ' Inicio is missing from Final, Resultado is never assigned and Nothing is returned.
            Do While InStr(Final, Left(Inicio, Posicion)) > 0
                Resultado = Left(Inicio, Posicion)
                Posicion = Posicion + 1
            Loop
        End If
        Return Resultado
    End Function

    ''' <summary>
    ''' True when the eight characters before the first dot in FileName fall between the widened
    ''' bounds, inclusive; the one-day widening on each side also admits files named for the
    ''' neighbouring days.
    ''' </summary>
    Protected Function EntreFechasArchivos(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal FileName As String) As Boolean
        Dim Resultado As Boolean
        Dim Fecha As String

        FechaInicial = DateAdd(DateInterval.Day, -1, CDate(FechaInicial)).ToString
        FechaFinal = DateAdd(DateInterval.Day, 1, CDate(FechaFinal)).ToString

        Dim FechaI As String = Fechas.Ano(CDate(FechaInicial)).ToString & Fechas.Mes(CDate(FechaInicial)).ToString & Fechas.Dia(CDate(FechaInicial)).ToString
        Dim FechaF As String = Fechas.Ano(CDate(FechaFinal)).ToString & Fechas.Mes(CDate(FechaFinal)).ToString & Fechas.Dia(CDate(FechaFinal)).ToString
        Fecha = ObtenerFecha(FileName)
        ' This is a string comparison, so it follows date order only when the file-name fragment
        ' and the Fechas parts share the same fixed-width digit layout.
        If Fecha >= FechaI And Fecha <= FechaF Then
            Resultado = True
        Else
            Resultado = False
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' Reads each bound as text laid out "dd/mm/yyyy ... hh:mm": day at positions 1–2, month at
    ''' 4–5, year at 7–10 and time in the last five characters. It rejoins them as "yyyy-mm-dd
    ''' hh:mm", so that comparing text matches comparing times, and tests Fecha against both bounds
    ''' as strings.
    ''' </summary>
    Protected Function EntreFechasRegistros(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Fecha As String) As Boolean
        Dim Resultado As Boolean
        Dim Dia As String
        Dim Mes As String
        Dim Ano As String
        Dim Hora As String
        Dim FechaI As String
        Dim FechaF As String

        Dia = Microsoft.VisualBasic.Left(FechaInicial, 2)
        Mes = Microsoft.VisualBasic.Mid(FechaInicial, 4, 2)
        Ano = Microsoft.VisualBasic.Mid(FechaInicial, 7, 4)
        ' Right(…, 5) assumes the bound ends in hours and minutes; a bound that carries seconds
        ' would supply minutes and seconds instead.
        Hora = Microsoft.VisualBasic.Right(FechaInicial, 5)
        FechaI = Ano & "-" & Mes & "-" & Dia & " " & Hora

        Dia = Microsoft.VisualBasic.Left(FechaFinal, 2)
        Mes = Microsoft.VisualBasic.Mid(FechaFinal, 4, 2)
        Ano = Microsoft.VisualBasic.Mid(FechaFinal, 7, 4)
        Hora = Microsoft.VisualBasic.Right(FechaFinal, 5)
        FechaF = Ano & "-" & Mes & "-" & Dia & " " & Hora

        ' Both ends are inclusive, so a record stamped exactly at the upper bound's minute is
        ' kept.
        If Fecha >= FechaI And Fecha <= FechaF Then
            Resultado = True
        Else
            Resultado = False
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' Takes the eight characters just before the first "." in the whole path, so a dot in a folder
    ''' name moves the window. Example: "...\XY12345678.txt" with no earlier dot gives "12345678".
    ''' With fewer than eight characters before the dot, or no dot at all (InStr returns 0), Mid
    ''' gets a start below 1 and throws.
    ''' </summary>
    Protected Function ObtenerFecha(ByVal FileName As String) As String
        Dim Posicion1 As Integer

        Posicion1 = InStr(FileName, ".", CompareMethod.Binary)
        Return Mid(FileName, Posicion1 - 8, 8)
    End Function

    ''' <summary>
    ''' Returns exactly three rows, DIESEL, MAGNA and PREMIUM in that order, present even when a
    ''' product had no sales. Counts are shown with two decimals like the volumes, and the last two
    ''' columns hold the literal "1".
    ''' </summary>
    Protected Function TotalesArchivos() As ICollection
        Dim Fila As DataRow
        Dim Tabla As New DataTable

        Tabla.Columns.Add(New DataColumn("Producto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("NumRecepciones", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Volumen", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Monto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("VolDocumentado", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Dif", GetType(String)))

        Fila = Tabla.NewRow
        Fila(0) = "DIESEL"
        Fila(1) = FormatNumber(CuantasDiesel.ToString, 2)
        Fila(2) = FormatNumber(VolumenDiesel.ToString, 2)
        Fila(3) = FormatCurrency(MontoDiesel.ToString, 2)
        Fila(4) = "1"
        Fila(5) = "1"
        Tabla.Rows.Add(Fila)

        Fila = Tabla.NewRow
        Fila(0) = "MAGNA"
        Fila(1) = FormatNumber(CuantasMagna.ToString, 2)
        Fila(2) = FormatNumber(VolumenMagna.ToString, 2)
        Fila(3) = FormatCurrency(MontoMagna.ToString, 2)
        Fila(4) = "1"
        Fila(5) = "1"
        Tabla.Rows.Add(Fila)

        Fila = Tabla.NewRow
        Fila(0) = "PREMIUM"
        Fila(1) = FormatNumber(CuantasPremium.ToString, 2)
        Fila(2) = FormatNumber(VolumenPremium.ToString, 2)
        Fila(3) = FormatCurrency(MontoPremium.ToString, 2)
        Fila(4) = "1"
        Fila(5) = "1"
        Tabla.Rows.Add(Fila)

        Dim Vistas As New DataView(Tabla)
        Return Vistas
    End Function

    Protected Function ResumenVentas(ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection
        Dim Consulta As String = ""
        Dim Conexion As String = Application("Conexion")

        Dim Tabla As New DataTable

        Tabla.Columns.Add(New DataColumn("Producto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("VolumenTotal", GetType(String)))
        Tabla.Columns.Add(New DataColumn("VolumenSAT", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Diferencia", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Porcentaje", GetType(String)))

        Try
            ' The batch starts with SET DATEFORMAT dmy so SQL Server reads the date literals
            ' day-month-year. VolumenSAT repeats VolumenTotal's sum with Cancelado = 0 added, and
            ' both count only rows whose NumPosCarga is above zero.
            Consulta = "Set Dateformat dmy Select Descripcion, VolumenTotal=(Select Sum(Volumen) From TMovs Where " & _
            vbTab & "Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "'), " & _
            "VolumenSAT=(Select Sum(Volumen) From TMovs Where " & _
            vbTab & "Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between '" & FechaInicial & "' and '" & FechaFinal & "' and Cancelado = 0) " & _
            "From TProductos Where Tipo = 1 and Producto > 0 Order by Producto"
        Catch
            ' A failure here redirects with code -1 and passes the query text along with the error
            ' description.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Consulta))
        End Try

        Dim Vistas As New DataView(Tabla)
        Return Vistas
    End Function

    ''' <summary>
    ''' Summarises the rows already bound in Datos by the product name in cell 1: a count, the cell
    ''' 2 volume, the cell 3 documented volume and their difference. It yields one row each for
    ''' MAGNA, PREMIUM and DIESEL in that order, and a product appears only if Datos had a row for
    ''' it. Example: MAGNA rows 100/98 and 50/50 give count 2, volume 150, documented 148 and
    ''' difference 2.
    ''' </summary>
    Protected Function CreateDataSourceRecepciones() As Object
        Dim Fila As DataRow
        Dim Tabla As New DataTable
        Tabla.Columns.Add(New DataColumn("Producto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("NumRecepciones", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Volumen", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Monto", GetType(String)))
        Tabla.Columns.Add(New DataColumn("VolDocumentado", GetType(String)))
        Tabla.Columns.Add(New DataColumn("Dif", GetType(String)))

        Dim Registro As Integer
        Dim Diesel, Magna, Premium, VolDiesel, VolMagna, VolPremium, VolDocDiesel, VolDocMagna, VolDocPremium As Double

        For Registro = 0 To Datos.Items.Count - 1
            Try
                ' Writes cell 2 minus cell 3 into Datos cell 4; when either cell is not numeric (a
                ' bound grid shows an empty value as "&nbsp;"), the empty Catch leaves cell 4
                ' unchanged.
                Datos.Items(Registro).Cells(4).Text = CDbl(Datos.Items(Registro).Cells(2).Text) - CDbl(Datos.Items(Registro).Cells(3).Text)
            Catch
            End Try

            ' Names are matched after Trim and case-sensitively, so "Magna" or any other product
            ' text is skipped entirely.
            Select Case Trim(Datos.Items(Registro).Cells(1).Text)
                Case "MAGNA"
                    'Magna
                    Magna = Magna + 1

                    ' A non-numeric volume cell adds nothing, but the row still counts toward the
                    ' product's total.
                    Try
                        VolDocMagna += CDbl(Datos.Items(Registro).Cells(3).Text)
                    Catch
                        VolDocMagna += 0
                    End Try

                    Try
                        VolMagna += CDbl(Datos.Items(Registro).Cells(2).Text)
                    Catch
                        VolMagna += 0
                    End Try

                Case "PREMIUM"
                    Premium = Premium + 1
                    Try
                        VolDocPremium += CDbl(Datos.Items(Registro).Cells(3).Text)
                    Catch
                        VolDocPremium = VolDocPremium + 0
                    End Try

                    Try
                        VolPremium += CDbl(Datos.Items(Registro).Cells(2).Text)
                    Catch
                        VolPremium = VolPremium + 0
                    End Try

                Case "DIESEL"
                    Diesel = Diesel + 1

                    Try
                        VolDocDiesel += CDbl(Datos.Items(Registro).Cells(3).Text)
                    Catch
                        VolDocDiesel += 0
                    End Try

                    Try
                        VolDiesel += CDbl(Datos.Items(Registro).Cells(2).Text)
                    Catch
                        VolDiesel += 0
                    End Try
            End Select
        Next

        ' Each product row carries the literal "1" in column 3 and, in column 5, its volume minus
        ' its documented volume.
        If Magna > 0 Then
            Fila = Tabla.NewRow
            Fila(0) = "MAGNA"
            Fila(1) = Magna.ToString
            Fila(2) = VolMagna.ToString
            Fila(3) = "1"
            Fila(4) = VolDocMagna.ToString
            Fila(5) = (VolMagna - VolDocMagna).ToString

            Tabla.Rows.Add(Fila)
        End If

        If Premium > 0 Then
            Fila = Tabla.NewRow
            Fila(0) = "PREMIUM"
            Fila(1) = Premium.ToString
            Fila(2) = VolPremium.ToString
            Fila(3) = "1"
            Fila(4) = VolDocPremium.ToString
            Fila(5) = (VolPremium - VolDocPremium).ToString

            Tabla.Rows.Add(Fila)
        End If

        If Diesel > 0 Then
            Fila = Tabla.NewRow
            Fila(0) = "DIESEL"
            Fila(1) = Diesel.ToString
            Fila(2) = VolDiesel.ToString
            Fila(3) = "1"
            Fila(4) = VolDocDiesel.ToString
            Fila(5) = (VolDiesel - VolDocDiesel).ToString

            Tabla.Rows.Add(Fila)
        End If

        Dim Vistas As New DataView(Tabla)
        Return Vistas
    End Function

End Class
