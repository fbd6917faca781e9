' Builds station reports as HTML tables and sends them with a spreadsheet content type. Page_Load
' reads the period, station and filters from the request, fills the header labels from
' TEstaciones, then picks queries by TipoReporte: sql1 feeds the detail grid Datos and sql3 feeds
' the totals grid Totales, and two shared adapter steps run them. Reports 12 and 13 read dated
' text files instead: ProcesarDirectorio lists them, a reader parses their lines into Datos and
' into the class-level product accumulators, and TotalesArchivos turns those accumulators into
' totals. Report 16 binds the view from ResumenVentas. After binding, per-report code computes
' footer totals, rewrites cells by column index and replaces empty grids with a message.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.IO
Imports System.Text.RegularExpressions

Partial Class reporte_dispensarios_excel
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Per-product accumulators shared between the file readers and TotalesArchivos.
    ''' ProcesarArchivosVentas or ProcesarArchivosRecepciones add to them line by line, and
    ''' TotalesArchivos turns them into the three totals rows. They start at 0 with each page
    ''' instance, so TotalesArchivos has to run after a reader in the same request or it shows
    ''' zeros.
    ''' </summary>
    Dim VolumenMagna, VolumenPremium, VolumenDiesel As Double
    ''' <summary>
    ''' Sales amounts come from field 9 of each sale line. The reception reader only sets these
    ''' fields to 1, as a marker that a product had a reception.
    ''' </summary>
    Dim MontoMagna, MontoPremium, MontoDiesel As Double
    ''' <summary>
    ''' Line counts per product, kept as Double because TotalesArchivos formats them with
    ''' FormatNumber in the same way as the volumes.
    ''' </summary>
    Dim CuantasMagna, CuantasPremium, CuantasDiesel As Double

    'Llamada requerida por el Diseñador de Web Forms.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs on Init, before Page_Load. InitializeComponent has an empty body, so this handler
    ''' changes no state.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Does all of the page's work in one pass: request values, connection, header, report queries,
    ''' footer totals and cell formatting. Response.Redirect with only a URL ends the request, so
    ''' every Catch that redirects also stops the rest of this method.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Introducir aquí el código de usuario para inicializar la página
        Dim da As SqlDataAdapter
        Dim Dias As Integer
        Dim dc As SqlConnection = Nothing
        Dim cm As New SqlCommand
        Dim sql1 As String = ""
        Dim reader As SqlDataReader = Nothing
        Dim DBase As String
        Dim sql3 As String
        Dim ds As DataSet
        Dim Totalizador, Monto As Double
        Dim FechaInicio, FechaFin, OrdenDeCarga, EmpresaFinal As String
        Dim Detallado, NumTanques As Integer
        Dim SumatoriaMagna, SumatoriaPremium, SumatoriaDiesel As Double
        Dim CuantosMagna, CuantosPremium, CuantosDiesel As Double
        Dim SumaVolumen, SumaMonto, SumaTotalizador As Double
        Dim i, A, MismasFechas, Totalizar, Desde, Hasta As Integer
        Dim VolumenAtrasTanques, VolumenAtrasVentas As Double
        Dim Sup1 As String
        Dim Sup2, Sup3 As Double
        Dim Obs1 As String
        Dim PrecioDifMagna, PrecioDifPremium, PrecioDifDiesel As Double
        Dim FechaFinal As Date
        Dim NumPartes As Integer
        Dim Faltantes, Sobrantes, Volumen, Precio As Double
        Dim Suma1, Suma2, Consumio As Double
        Dim VentasCanceladas As String
        Dim sql2 As String
        Dim fecha_datos_compras, fecha_datos_traslados As Date
        Dim OrderBy As Integer

        ' The connection string comes from application state. Report 9 replaces it further down,
        ' after the header has already been read with it.
        DBase = Application.Item("Conexion")
        FechaInicio = Request("FechaInicial")
        FechaFin = Request("FechaFinal")
        ' OrdenDeCarga holds the EmpresaInicial field. Together with EmpresaFinal it becomes
        ' @EmpresaInicial and @EmpresaFinal, the Siglas range that report 14 filters companies by.
        OrdenDeCarga = Request("EmpresaInicial")
        EmpresaFinal = Request("EmpresaFinal")
        ' Keeps only digits and commas, because Sup1 is pasted into the 'NumPosCarga in (...)'
        ' lists of reports 4 and 5. Appending an empty string first turns a missing field into
        ' text. For example, '1, 3, 5' becomes '1,3,5'.
        Sup1 = Regex.Replace(Request("PosCargas") & "", "[^0-9,]", "")
        ' Bound as @Canceladas. Report 14 keeps only invoices whose Cancelada is at or below this
        ' value, so 0 admits rows with 0 and 1 also admits rows with 1.
        VentasCanceladas = Request("Canceladas")
        ' Consumio is a Double filled by implicit conversion, and stays 0 when the field is blank or
        ' missing. Other text that is not a number throws here, outside any Try, and it is read for
        ' every report.
        If Request("Consumio") <> "" Then Consumio = Request("Consumio")

        ' Report 1 later replaces this text with the dates of its first row.
        LPeriodo.Text = Server.HtmlEncode(FechaInicio + " a " + FechaFin)
        LFechaEmision.Text = FechaHora(CStr(Now))

        ' Only the exact value '1' turns detail on. When Detallado stays 0, reports 12 and 13 hide
        ' the Datos grid and show only their totals.
        If Request("Detallado") = "1" Then
            Detallado = 1
        Else
            Detallado = 0
        End If


        ' Ventas = '1' includes cancelled sales: sql2 stays empty and the report 1 procedure gets
        ' 2 as its last argument. Otherwise sql2 holds the Cancelado filter and the procedure gets
        ' 0. The filter ends in 'and' because reports 3 and 4 place it directly before their NumEs
        ' condition.
        If Request("Ventas") = "1" Then
            sql2 = ""
            OrderBy = 2
        Else
            sql2 = " Cancelado = 0 and "
            OrderBy = 0
        End If

        ' dc is shared by the header query, the report 1 procedure and the adapter that runs sql1
        ' and sql3. cm is bound to it here and reused below.
        Try
            dc = New SqlConnection(DBase)
            dc.Open()
            cm.Connection = dc
        Catch
            ' The error page gets back=-1 and err=0, plus the configured database and server names
            ' as ref.
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application.Item("BD") + ", Servidor: " + Application.Item("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Datos de la Empresa
        Try
            ' Direccion is trimmed and joined with Colonia, and Ciudad has the state description
            ' from TEstados appended. Each label therefore takes a single column.
            sql1 = "Select RazonSocial, Siglas, RFC, ClavePemex, Direccion=LTrim(RTrim(Direccion))+' Col. '+Colonia, " + _
                  "Ciudad=Ciudad+(Select Descripcion From TEstados Where Estado = TEstaciones.Estado), Telefono, Fax " + _
                  "From TEstaciones Where NumEs = @NumEs"
            ' The header station comes from the request field NumEs, while every report query
            ' below filters by Session('NumEs'). A missing field makes ToString throw, which lands
            ' in the Catch. The parameter stays in cm.Parameters, and report 1 later adds its
            ' dates to the same collection.
            cm.Parameters.AddWithValue("@NumEs", Request("NumEs").ToString)
            cm.CommandText = sql1
            reader = cm.ExecuteReader
            ' The result of Read is not checked. With no station row, or with a NULL in any of
            ' these columns, the Item or CStr calls throw and the Catch redirects with back=-2.
            reader.Read()

            LRazonSocial.Text = CStr(reader.Item("RazonSocial"))
            LSiglas.Text = CStr(reader.Item("Siglas"))
            LDireccion.Text = CStr(reader.Item("Direccion"))
            LCiudad.Text = CStr(reader.Item("Ciudad"))
            LTelefono.Text = CStr(reader.Item("Telefono"))
            LFax.Text = CStr(reader.Item("Fax"))
            LRFC.Text = CStr(reader.Item("RFC"))
            ' The reader has to be closed before cm runs anything else on dc; report 1 does so
            ' with ExecuteNonQuery.
            reader.Close()
        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-2&err=0&error=" + QuitarCambioDeLinea(Err.Description, sql1))
        End Try

        ' Report 9 reads the GarretecBak catalog with the same server and credentials. The station
        ' header above was already read from the main database.
        If Request("TipoReporte") = "9" Then   'Para los movimientos depurados se consulta la base de datos BAK.
            ' The catalog is fixed in this string, while server, user id and password come from
            ' application state.
            DBase = "data source=" + Application.Item("Servidor") + ";initial catalog=GarretecBak;persist security info=True;password=" + Application.Item("Password") + ";user id=" + Application.Item("Usuario") + ";packet size=4096"
            Try             'Rompemos la conexion a BD y la volvemos a hacer pero con la BAK.
                ' ConnectionString can only be changed on a closed SqlConnection, hence Close
                ' before assigning and Open after. Errors here are discarded, so a failure first
                ' shows when the adapter below runs its query inside its own Try.
                dc.Close() 'Sino cerramos y abrimos no hacemos cambio de base de datos.
                dc.ConnectionString = DBase
                dc.Open()
            Catch
            End Try
        End If


        ' Each branch sets sql1 as the detail query for Datos, sets sql3 as the totals query for
        ' Totales, and sets the titles. sql3 is declared without a value, and VB treats Nothing as
        ' equal to an empty string. So branches that never assign sql3 (1, 5 and 11) skip the
        ' totals step. A TipoReporte with no branch binds nothing, and only the header renders.
        Select Case Request("TipoReporte")

            ' Set DateFormat dmy makes SQL Server read the @FechaInicio and @FechaFin strings as
            ' day, month, year. Sales count only rows with a positive NumPosCarga. Volumen returns
            ' as Str text with three decimals, and Monto stays numeric so the formatting step can
            ' turn cell 2 into currency.
            Case "0"    'Local
                sql1 = "Set DateFormat dmy " + _
                            "Select TProductos.Descripcion as Producto, Volumen=Str(Sum(Volumen), 9, 3), Sum(Monto) as Monto, " + _
                            "Count(*) as NoVentas From TMovs, TProductos " + _
                            "Where " + _
                                "	TMovs.Producto = TProductos.Producto and Fecha Between @FechaInicio and @FechaFin and " + _
                                "NumPosCarga > 0 and NumEs = " + Session("NumEs").ToString + _
                            " Group By TProductos.Descripcion, TProductos.Producto Order By TProductos.Producto"

                ' Totals here count receptions of type 'DR' per product. Monto = 1 is a constant
                ' column. Every source bound to Totales supplies Producto, NumRecepciones, Volumen
                ' and Monto, and the footer code reads grid cell 1 as a count, cell 2 as volume
                ' and cell 3 as amount.
                sql3 = "Set DateFormat dmy " + _
                       "SELECT 	TProductos.Descripcion as Producto, Sum(TRecepcion.VolumenRecepcion) as Volumen, Count(*) as NumRecepciones, Monto = 1 " + _
                       "FROM TRecepcion INNER JOIN TTanques ON TRecepcion.NumEs = TTanques.NumEs AND TRecepcion.NumTanque = TTanques.NumTanque INNER JOIN " + _
                       "TProductos ON TTanques.Producto = TProductos.Producto " + _
                       "Where TRecepcion.FechaRecepcion Between @FechaInicio and @FechaFin and " & _
                              "TRecepcion.NumEs = " + Session("NumEs") & " and TRecepcion.TipoRegistro = 'DR' " & _
                       "Group By TProductos.Descripcion"
                Titulo.Text = "Resumen de Gasolinera"
                Titulo1.Text = "Total de Ventas"
                Titulo2.Text = "Total de Recepciones"

            ' The select that follows reads TConciliacionTanquesDispensarios, so this Exec has to
            ' run first on the same connection. It receives the session station, both dates as
            ' parameters, and the OrderBy value chosen from the Ventas field.
            Case "1"
                'Consulta para llenar la tabla temporal
                sql1 = "Set DateFormat dmy Exec ReporteConciliacionTanquesDispensarios " + Session("NumEs").ToString + ", @FechaInicio, @FechaFin, " + OrderBy.ToString
                cm.CommandText = sql1
                cm.Parameters.AddWithValue("@FechaInicio", FechaInicio & "")
                cm.Parameters.AddWithValue("@FechaFin", FechaFin & "")
                ' cm still carries @NumEs from the header query alongside the two date parameters
                ' added just above.
                cm.ExecuteNonQuery() 'Llenamos la tabla

                'Consulta de la recursividad
                sql1 = "Select 	'Fecha Inicial'=FechaInicial, 'Fecha Final'=FechaFinal, " + _
                       "Producto=(Select Descripcion From TProductos Where Producto = TConciliacionTanquesDispensarios.Producto), " + _
                       "'Existencia Inicial'=Str(VolumenInicial, 9, 3), 'Recepciones'=Str(VolumenRecepcion, 9, 3), 'Ventas Dispensarios'=Str(VolumenVentas, 9, 3), " + _
                       "'Existencia Teorica'=Str(VolumenCalculado, 9, 3), 'Existencia Final'=Str(VolumenFinal, 9, 3), Diferencia = (Str(VolumenFinal - VolumenCalculado, 9, 3)) " + _
                       "From TConciliacionTanquesDispensarios"
                Titulo.Text = "Conciliacion Tanques Dispensarios"
                Titulo1.Text = "Entradas y Salidas"

            ' ResumenVentas opens its own connection and returns a finished view. sql1 and sql3
            ' are cleared so neither adapter step runs, and Titulo is not set in this branch.
            Case "16"
                sql1 = ""
                sql3 = ""
                Titulo1.Text = "Resumen Ventas"
                Datos.DataSource = ResumenVentas(FechaInicio, FechaFin)
                Datos.DataBind()

            ' Tank description and product name come from correlated subqueries on TTanques, keyed
            ' by both NumTanque and NumEs. Cells 6 to 8 hold the three dates that the formatting
            ' step rewrites, so the column order matters.
            Case "2"    'Recepciones en Tanques
                sql1 = "Set DateFormat dmy " + _
                            "Select 	NoRec=NumRecepcion, NoEs=NumEs, NoTanque=NumTanque, " + _
                                    "Descripcion=(Select Descripcion From TTanques Where NumTanque = TRecepcion.NumTanque and NumEs = TRecepcion.NumEs), " + _
                                    "Producto=(Select Descripcion From TProductos Where Producto = (Select Producto From TTanques Where NumTanque = TRecepcion.NumTanque and NumEs = TRecepcion.NumEs)), " + _
                                    "'Volumen Recepcion'=Str(VolumenRecepcion, 9, 3), 'Fecha Recepcion'=FechaRecepcion, " + _
                                    "'Fecha Documento'=FechaDocumento, 'Fecha Registro'=FechaRegistro " + _
                            "From TRecepcion Where TRecepcion.FechaRecepcion Between @FechaInicio and @FechaFin and " + _
                                  "NumEs = " + Session("NumEs").ToString + "Order by FechaRecepcion"
                ' Unlike report 0, these totals include receptions of every TipoRegistro, summed
                ' per product description.
                sql3 = "Set DateFormat dmy " + _
                       "SELECT 	TProductos.Descripcion as Producto, Sum(TRecepcion.VolumenRecepcion) as Volumen, Count(*) as NumRecepciones, Monto = 1 " + _
                       "FROM         TRecepcion INNER JOIN TTanques ON TRecepcion.NumEs = TTanques.NumEs AND TRecepcion.NumTanque = TTanques.NumTanque INNER JOIN " + _
                       "TProductos ON TTanques.Producto = TProductos.Producto " + _
                       "Where TRecepcion.FechaRecepcion Between @FechaInicio and @FechaFin and " + _
                              "TRecepcion.NumEs = " + Session("NumEs").ToString + _
                       "Group By TProductos.Descripcion "
                Titulo.Text = "Recepciones en Tanques"
                Titulo1.Text = "Recepciones"
                Titulo2.Text = "Total de Recepciones"

            ' Totals use AVG(VolumenTotal) per product, so the volume footer adds averages:
            ' products averaging 5000 and 3000 show 8,000.00. Cell 7 of the detail is the reading
            ' date, which is rewritten later.
            Case "10"   'Existencias en Tanques
                'consulta Detalle
                sql1 = "Set DateFormat dmy " + _
                                   "Select 	NoExis=NumMovTanque, NoEs=NumEs, NoTanque=NumTanque, " + _
                                           "Descripcion=(Select Descripcion From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs), " + _
                                           "Producto=(Select Descripcion From TProductos Where Producto = (Select Producto From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs)), " + _
                                           "'Volumen Total'=Str(VolumenTotal, 9, 3), 'Temperatura'=Str(Temperatura, 5, 2), " + _
                                           "'Fecha'=Fecha " + _
                                  "From TExistenciasTanques Where 	Fecha Between @FechaInicio and @FechaFin and " + _
                                                                          "NumEs = " + Session("NumEs").ToString + " Order by Fecha"
                'consulta detallada
                sql3 = "Set DateFormat dmy " + _
                   "SELECT 	TProductos.Descripcion as Producto, AVG(TExistenciasTanques.VolumenTotal) as Volumen, Count(*) as NumRecepciones, Monto = 1 " + _
                   "FROM TExistenciasTanques INNER JOIN TTanques ON TExistenciasTanques.NumEs = TTanques.NumEs AND TExistenciasTanques.NumTanque = TTanques.NumTanque INNER JOIN " + _
                   "TProductos ON TTanques.Producto = TProductos.Producto " + _
                   "Where 	TExistenciasTanques.Fecha Between @FechaInicio and @FechaFin and " + _
                          "TExistenciasTanques.NumEs = " + Session("NumEs").ToString + _
                   " Group By TProductos.Descripcion "
                Titulo.Text = "Existencia en Tanques"
                Titulo1.Text = "Existencias"
                Titulo2.Text = "Promedio de Existencias"

            Case "3"    'Resumen de ventas
                ' With cancelled sales excluded, the filter reads 'NumPosCarga > 0 and  Cancelado
                ' = 0 and  NumEs = n'. With them included, sql2 is empty and the two conditions
                ' join directly. Cell 1 is Fecha and cell 7 is Monto for the formatting step.
                sql1 = "Set DateFormat dmy Select" + _
                            "	NoMov=NumMov, Fecha, NoEs=NumEs, PC=NumPosCarga, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " + _
                            "Descripcion, Volumen, Monto From TMovs " + _
                                "Where Fecha Between @FechaInicio and @FechaFin and " + _
                                "NumPosCarga > 0 and " + sql2 & " NumEs = " + Session("NumEs") & _
                            " Order By Fecha"
                ' Totals group by product code while showing its description. NumRecepciones = 1
                ' is only a filler, and its column is hidden in the footer step.
                sql3 = "Set DateFormat dmy " + _
                        "Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(Volumen) as Volumen, Sum(Monto) as Monto, NumRecepciones = 1 From TMovs " + _
                            "Where Fecha Between @FechaInicio and @FechaFin and " + _
                            "NumPosCarga > 0 and " + sql2 & " NumEs = " + Session("NumEs") & _
                        " Group By Producto"

                ' The two variants differ visibly only in the double quotes around the title,
                ' which appear when sql2 holds the Cancelado filter.
                Select Case sql2
                    Case ""
                        Titulo.Text = "Reporte de Ventas en General"
                    Case Else
                        Titulo.Text = """Reporte de Ventas en General"""
                End Select
                Titulo1.Text = "Ventas"
                Titulo2.Text = "Total de Ventas por Producto"

            ' Both queries restrict NumPosCarga to the Sup1 list, so the posted positions decide
            ' which sales count. The detail groups by position, product and station, and sorts by
            ' position.
            Case "4" 'reporte de ventas por posicion de carga
                'Resumen de ventas por posicion de carga

        sql1 = "Set DateFormat dmy " + _
               "Select " + _
               "NoEs=NumEs, PC=NumPosCarga, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " + _
               "Volumen=Str(Sum(Volumen), 9, 3), Sum(Monto) as Monto, Count(*) as NoVentas " + _
               "From TMovs " + _
               "Where Fecha Between @FechaInicio and @FechaFin and " + _
               "NumPosCarga in (" + Sup1 + ") and " + sql2 & _
               " NumEs = " + Session("NumEs") & _
               " Group By NumPosCarga, Producto, NumEs " & _
               " Order By NumPosCarga"

        ' Uses the same row filters as the detail, so the footer volume and amount cover the same
        ' sales as the detail rows.
        sql3 = "Set DateFormat dmy " + _
               "Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(Volumen) as Volumen, " + _
               "Sum(Monto) as Monto, NumRecepciones = 1 From TMovs " + _
                  "Where Fecha Between @FechaInicio and @FechaFin and " + _
                  "NumPosCarga in (" + Sup1 + ") and " + sql2 & _
                  " NumEs = " + Session("NumEs") & _
               " Group By Producto"

                Select Case sql2
                    Case ""
                        Titulo.Text = "Reporte de Ventas Por Posicion de Carga"
                    Case Else
                        Titulo.Text = """Reporte de Ventas Por Posicion de Carga"""
                End Select
                Titulo1.Text = "Posiciones de Carga"
                Titulo2.Text = "Total de Ventas por Producto"

            ' Totalizador Inicial is the smallest Totalizador minus Volumen, and Totalizador Final
            ' is the largest Totalizador. For sales of 10, 20 and 30 with readings 1010, 1030 and
            ' 1060, the initial value is 1000, the final is 1060, the difference is 60 and
            ' Diferencias is |60 - 60| = 0. Only rows with Totalizador above 0 take part.
            Case "5"
                'Totalizadores de Posiciones de Carga
                sql1 = "Set DateFormat dmy " + _
                       "Select NoEs=NumEs, PC=NumPosCarga, TProductos.Descripcion, " + _
                                "'Ventas Registradas'=Str(Sum(Volumen), 9, 3), " + _
                                "'Totalizador Inicial'=Str(Min(Totalizador-Volumen), 12, 2), " + _
                                "'Totalizador Final'=Str(Max(Totalizador), 12 , 2), " + _
                                "'Diferencia Totalizadores'=Str(Max(Totalizador)-Min(Totalizador-Volumen), 10, 2), " + _
                                "'Diferencias'=Str(Abs(Sum(Volumen)-(Max(Totalizador)-Min(Totalizador-Volumen))), 12, 2) " + _
                            "From TMovs, TProductos " + _
                            "Where " + _
                                "	TMovs.Producto = TProductos.Producto and Fecha Between @FechaInicio and @FechaFin and " + _
                                "NumPosCarga in (" + Sup1 + ") and NumEs = " + Session("NumEs").ToString + " and Totalizador > 0 " + _
                            "Group By NumPosCarga, TProductos.Descripcion, NumEs Order By NumPosCarga"

                Titulo.Text = "Reporte de Totalizadores"
                Titulo1.Text = "Totalizadores de Posiciones de Carga"

            Case "6"    'Reporte de cortes de turno
                ' Fecha is converted with style 20 into char(16), which keeps 'yyyy-mm-dd hh:mi'
                ' and drops the seconds. It lands in cell 10, which the formatting step passes to
                ' FechaHora.
                sql1 = "Set DateFormat dmy " + _
                       "Select" + _
                       "	NoEs=NumEs, PC=NumPosCarga, Monto=Str(TCortesTurnoDetalles.Monto, 14, 2), 'Desc'=Descripcion, " + _
                       "Prod1=(Select Descripcion From TProductos Where Producto = TCortesTurnoDetalles.Producto1), " + _
                       "TotIni1=Str(TotalizadorInicial1, 14, 2), TotFin1=Str(TotalizadorFinal1, 14, 2), " + _
                       "Prod2=(Select Descripcion From TProductos Where Producto = TCortesTurnoDetalles.Producto2), " + _
                       "TotIni2=Str(TotalizadorInicial2, 14, 2), TotFin2=Str(TotalizadorFinal2, 14, 2), Fecha=convert(char(16),Fecha,20) " + _
                       "From TCortesTurno, TCortesTurnoDetalles " + _
                       "Where " + _
                       "	TCortesTurno.NumCorte = TCortesTurnoDetalles.NumCorte and Fecha Between @FechaInicio and @FechaFin and " + _
                       "NumEs = " + Session("NumEs").ToString + " Order by Fecha"
                ' Totals take every TMovs row whose NumCorte belongs to a cut of this station
                ' dated in the period. The date filter therefore applies to the cut, not to each
                ' sale.
                sql3 = "Set DateFormat dmy " + _
                       "Select 	Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " + _
                       "Sum(Volumen) as Volumen, " + _
                       "Sum(Monto) as Monto, NumRecepciones = 1 From TMovs " + _
                         "Where NumCorte in (Select NumCorte From TCortesTurno Where Fecha Between @FechaInicio and @FechaFin and " + _
                         "NumEs = " + Session("NumEs").ToString + ") Group By Producto"
                Titulo.Text = "Reporte de Cortes de Turno"
                Titulo1.Text = "Cortes de Turno"

                Titulo2.Text = "Total de Cortes de Turno"

            Case "7"    'ReporteDeBitacoraGeneral
                ' Afectado walks a chain of isnull lookups and shows the first object the log row
                ' points at, tank first and station last. Each lookup needs its id above 0, so an
                ' id of 0 falls through to the next. A row naming both a tank and an invoice shows
                ' the tank, and when nothing matches, the final fallback is 0.
                sql1 = "Set DateFormat dmy " + _
                       "Select Folio, Descripcion, Fecha, SobreNombre=(Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TBitacoraGarretec.NumUsuarioGarretec), " + _
                       "Afectado=(isnull((Select Descripcion From TTanques Where NumTanque = TBitacoraGarretec.NumTanque and NumTanque > 0), " + _
                       "isnull((Select Str(NumRecepcion) From TRecepcion Where NumRecepcion = TBitacoraGarretec.NumRecepcion and NumRecepcion > 0), " + _
                       "isnull((Select Descripcion From TControladoresTanques Where NumControladorTanques = TBitacoraGarretec.NumControladorTanques and NumControladorTanques > 0), " + _
                       "isnull((Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TBitacoraGarretec.NumUsu and NumUsuarioGarretec > 0), " + _
                       "isnull((Select Siglas From TEmpresas Where NumEmpresa = TBitacoraGarretec.NumEmpresa and NumEmpresa > 0), " + _
                       "isnull((Select Str(NumFactura) From TFacturas Where NumFactura = TBitacoraGarretec.NumFactura and NumFactura > 0), " + _
                       "isnull((Select Descripcion+Str(NumFacturaSerie) From TSeriesFact Where NumSerie = TBitacoraGarretec.NumSerie and NumSerie > 0), " + _
                       "isnull((Select Descripcion From TTFormatoFactura Where NumFormatoFactura = TBitacoraGarretec.NumFormatoFactura and NumFormatoFactura > 0), " + _
                       "isnull((Select Str(NumCambioDePrecio) From TCambiosDePrecio Where NumCambioDePrecio = TBitacoraGarretec.NumCambioDePrecio and NumCambioDePrecio > 0), " + _
                       "isnull((Select Descripcion From TPosCarga Where NumPosCarga = TBitacoraGarretec.NumPosCarga and NumPosCarga > 0 and TBitacoraGarretec.NumEs = NumEs), " + _
                       "isnull((Select Descripcion From TDispensarios Where NumDispensario = TBitacoraGarretec.NumDispensario and NumDispensario > 0 and TBitacoraGarretec.NumEs = NumEs), " + _
                       "isnull((Select Descripcion From TImpresoras Where NumImpresora = TBitacoraGarretec.NumImpresora and NumImpresora > 0 and TBitacoraGarretec.NumEs = NumEs), " + _
                       "isnull((Select Descripcion From TProductos Where Producto = TBitacoraGarretec.NumProducto and Producto > 0), " + _
                       "isnull((Select Descripcion From TEstacionesTrabajo Where NumEstacionTrabajo = TBitacoraGarretec.NumEstacionTrabajo and NumEstacionTrabajo > 0 and TBitacoraGarretec.NumEs = NumEs), " + _
                       "isnull((Select Siglas From TEstaciones Where NumEs = TBitacoraGarretec.NumEs and NumEs > 0),0"
                ' These closing parentheses close every isnull opened above plus the one after
                ' Afectado=, so adding or removing a lookup means changing this count as well.
                sql1 = sql1 + ")))))))))))))))) From TBitacoraGarretec Where Fecha Between @FechaInicio and @FechaFin and " + _
                       "NumEs = " + Session("NumEs").ToString + " Order by Fecha"
                sql3 = ""
                Titulo.Text = "Bitacora General"

            Case "8"    'ReporteDeEmpresas
                ' There is no date, station or parameter filter: every company is listed except
                ' those whose RazonSocial is 'BORRADO.'. '<br>' tags are placed inside the text to
                ' separate address, city and RFC.
                sql1 = "Select 	Empresa=RazonSocial+'<br>'+ Direccion+' Col.:'+LTrim(RTrim(Colonia))+'<br>'+ " + _
                       "Ciudad+', '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado)+'<br>RFC: '+ RFC+" + _
                       "' Tel.:'+Telefono From TEmpresas Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.'" + _
                       " Order By RazonSocial"
                sql3 = ""
                Titulo.Text = "Listado Empresas"

            Case "9"    'Movimientos Depurados

                ' Only the date filter applies, with no station condition. For TipoReporte 9, dc
                ' was switched to the other catalog above, so TMovAuxiliar is read there.
                sql1 = "Set DateFormat dmy " + _
                       "Select " + _
                       "	NoEs=NumEs, NoMov=NumMov, PC=NumPosCarga, Fecha=convert(char(16),Fecha,20), Descripcion, SiglasEmp, " + _
                       "Volumen=Str(Volumen, 9, 3), Monto=Str(Monto, 14, 2), Saldo=Str(Saldo, 14, 2) " + _
                       "From TMovAuxiliar " + _
                       "Where Fecha Between @FechaInicio and @FechaFin "
                sql3 = ""
                Titulo.Text = "Movimientos Depurados"

            Case "11"
                ' Each state change shows the dispenser and position descriptions for the same
                ' station, plus the ModoOperacion text from TTModoOperPC. This report has no
                ' totals query.
                sql1 = "Set DateFormat dmy " + _
                            "Select NumEs, Dispensario=(Select Descripcion " + _
                                            "From TDispensarios " + _
                                            "Where NumDispensario = TEstadosDispensarios.NumDispensario and NumEs = TEstadosDispensarios.NumEs), " + _
                                    "PosCarga=(Select Descripcion " + _
                                            "From TPosCarga " + _
                                            "Where NumPosCarga = TEstadosDispensarios.NumPosCarga and NumEs = TEstadosDispensarios.NumEs), " + _
                                    "NoManguera=NumManguera, Descripcion, ModoOperacion=(Select Descripcion " + _
                                            "From TTModoOperPC " + _
                                            "Where ModoOperPC = TEstadosDispensarios.ModoOperacion), Fecha " + _
                            "From TEstadosDispensarios " + _
                            "Where Fecha Between @FechaInicio and @FechaFin and " + _
                                  "NumEs = " + Session("NumEs").ToString + _
                            " Order By Fecha"
                Titulo.Text = "Reporte de Cambio de Estado en Dispensarios"

            ' Reports 12 and 13 read text files instead of the database. The order is: list the
            ' files, bind their paths to DatosArchivos, parse those paths into Datos, then build
            ' Totales from the accumulator fields. Each step depends on the one before it.
            Case "12"   'SAT VENTAS
                sql1 = ""
                sql3 = ""

                Titulo.Text = "Ventas Archivos SAT"

                'Vamos a buscar las ventas en los archivos .SAT que se encuentran generados en c:\controlvolumetrico
                'La busqueda sera por el nombre del archivo xxVTAyyyymmdd.SAT
                '   xx = Numero de Estacion
                '   VTA = Cadena identificadora de Ventas
                '   yyyymmdd = Año, Mes y Dia
                DatosArchivos.DataSource = ProcesarDirectorio(Application("FolderArchivosGARRETEC"), "*" + Session("NumEs").ToString + "VTA" + GeneraBusqueda(FechaInicio, FechaFin) + "*.*", FechaInicio, FechaFin)
                ' The pattern is '*', the session station, the tag, the date prefix from
                ' GeneraBusqueda, then '*.*'. ProcesarDirectorio applies it to the configured
                ' folder and all its subfolders. Binding is required here because
                ' ProcesarArchivosVentas reads the paths back from cell 0 of this grid.
                DatosArchivos.DataBind()

                ' Parsing fills Datos and, as a side effect, the product fields that
                ' TotalesArchivos reads next.
                Datos.DataSource = ProcesarArchivosVentas(FechaInicio, FechaFin)
                Datos.DataBind()

                Totales.DataSource = TotalesArchivos()
                Totales.DataBind()

                'hacemos las sumatorias de cada producto
                Totales.Columns(1).Visible = False
                ' Column 1 holds the line count, which is hidden for sales. The loop parses the
                ' formatted amount in cell 3 and the volume in cell 2 back into numbers for the
                ' footer.
                For i = 0 To Totales.Items.Count - 1
                    SumaMonto = SumaMonto + CDbl(Totales.Items(i).Cells(3).Text)
                    SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                Next
                Totales.Dispose()

                ' The first bind only produced cells to sum. The totals now go into FooterText,
                ' and the grid is bound again with a fresh TotalesArchivos view built from the
                ' same fields, so its rows stay the same.
                Totales.Columns(3).FooterText = FormatCurrency(SumaMonto, 2)
                Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                'Mandamos llamar el totalzacion
                Totales.DataSource = TotalesArchivos()
                Totales.DataBind()

                ' Totals stay visible when detail is off; only the Datos grid is hidden.
                If Detallado = 0 Then
                    Datos.Visible = False
                End If

            ' Follows the same flow as report 12, but with REC files and
            ' ProcesarArchivosRecepciones.
            Case "13"   'SAT RECEPCIONES

                sql1 = ""
                sql3 = ""

                Titulo.Text = "Recepciones Archivos SAT"

                'Vamos a buscar las recepciones en los archivos .SAT que se encuentran generados en c:\controlvolumetrico
                'La busqueda sera por el nombre del archivo xxRECyyyymmdd.SAT
                '   xx = Numero de Estacion
                '   REC = Cadena identificadora de Recepciones
                '   yyyymmdd = Año, Mes y Dia
                DatosArchivos.DataSource = ProcesarDirectorio(Application("FolderArchivosGARRETEC"), "*" + Session("NumEs").ToString + "REC" + GeneraBusqueda(FechaInicio, FechaFin) + "*.*", FechaInicio, FechaFin)
                DatosArchivos.DataBind()

                ' Fills Datos with receptions and adds to the same class-level fields, which now
                ' hold reception counts and volumes instead of sales.
                Datos.DataSource = ProcesarArchivosRecepciones(FechaInicio, FechaFin)
                Datos.DataBind()

                Totales.DataSource = TotalesArchivos()
                Totales.DataBind()

                'hacemos las sumatorias de cada producto
                Totales.Columns(3).Visible = False
                ' Counts come from cell 1 as text such as '3.00'. The Double sum is assigned to
                ' the Integer NumTanques, which rounds it. Column 3 is hidden because the
                ' reception reader only stores 1 in the amount fields.
                For i = 0 To Totales.Items.Count - 1
                    NumTanques = NumTanques + CType(Totales.Items(i).Cells(1).Text, Double)
                    SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                Next
                Totales.Dispose()

                ' The count footer here shows two decimals, while reports 0 and 2 write it with
                ' CStr.
                Totales.Columns(1).FooterText = FormatNumber(NumTanques, 2)
                Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                'Mandamos llamar el totalzacion
                Totales.DataSource = TotalesArchivos()
                Totales.DataBind()

                If Detallado = 0 Then
                    Datos.Visible = False
                End If

            Case "14"   'Reporte de Facturas
                ' Subtotal and Iva are derived from Monto with the session IVA rate placed into
                ' the text. For Monto 116 and IVA 16, Subtotal is 116 / 1.16 = 100.00 and Iva is
                ' 16.00. Cells 5 to 7 are rewritten as currency afterwards.
                sql1 = "Set DateFormat dmy " + _
                        "Select Factura = (Select Descripcion From TSeriesFact Where NumSerie = TFacturas.NumSerie)+Str(NumFactura), " + _
                        "Fecha = convert(char(10), Fecha_Emision, 20), Tipo = (Select Iniciales From TTFactura Where TipoFactura = TFacturas.TipoFactura), " + _
                        "Siglas = (Select Siglas From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " + _
                        "'Razon Social' = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa) , " + _
                        "Subtotal = Str(Monto / (1+(" + Session("IVA").ToString + "/100.00)), 8, 2), " + _
                               "Iva = Str(Monto - (Monto / (1+(" + Session("IVA").ToString + "/100.00))), 8, 2), " + _
                               "Total = Str(Monto, 8, 2) " + _
                        "From TFacturas " + _
                        "Where NumFactura > 0 and NumEmpresa in (Select NumEmpresa From TEmpresas Where Siglas Between @EmpresaInicial and @EmpresaFinal) and " + _
                              "Cancelada < = @Canceladas and Fecha_Emision >= @FechaInicio and Fecha_Emision <= @FechaFin " + _
                        "Order By Fecha_Real "
                ' Totals join each sale in TMovs to its invoice by NumFactura and NumSerie, so
                ' only invoiced sales with a positive product count. NumRecepciones carries the
                ' product code, and VolDocumentado and Dif are constant fillers.
                sql3 = "Set DateFormat dmy " + _
                        "SELECT Sum(TMovs.Monto) as Monto, Sum(TMovs.Volumen) as Volumen, NumRecepciones = TProductos.Producto, Producto = TProductos.Descripcion, VolDocumentado = 1, Dif = 1 " + _
                        "FROM   TMovs, TFacturas, TProductos, TEmpresas " + _
                        "WHERE 	TMovs.NumFactura=TFacturas.NumFactura and TMovs.NumSerie=TFacturas.NumSerie and TMovs.Producto=TProductos.Producto " + _
                        "and TFacturas.NumEmpresa=TEmpresas.NumEmpresa and TMovs.NumFactura > 0 " + _
                        "and (TEmpresas.Siglas>=@EmpresaInicial AND TEmpresas.Siglas<=@EmpresaFinal) AND TEmpresas.NumEmpresa<>0 " + _
                        "AND (TFacturas.Fecha_Emision>=@FechaInicio AND TFacturas.Fecha_Emision<@FechaFin) " + _
                        "AND Cancelada < = @Canceladas AND TMovs.Producto>0 " + _
                        "Group By TProductos.Producto, TProductos.Descripcion"
                Titulo.Text = "Reporte de Facturas"

            Case "15"   'Reporte de Clientes Principales
                ' Groups uncancelled invoices by company and keeps those whose total exceeds
                ' Consumio. With Consumio 5000, a company invoicing 4000 and 2000 (6000 in total)
                ' stays, and one invoicing 4500 drops out. The company columns come from
                ' subqueries keyed by the grouped NumEmpresa.
                sql1 = "Set DateFormat dmy Select Siglas = (Select Siglas From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " + _
                        "RazonSocial = (Select RazonSocial From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " + _
                        "Direccion = (Select Direccion+' '+Colonia  From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " + _
                        "Poblacion = (Select Ciudad+' '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado) From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " + _
                        "RFC= (Select RFC From TEmpresas Where NumEmpresa = TFacturas.NumEmpresa), " + _
                        "Subtotal = Str(Sum(Monto) / (1+(" + Session("IVA").ToString + "/100.00)), 8, 2), " + _
                        "Iva = Str(Sum(Monto) - (Sum(Monto) / (1+(" + Session("IVA").ToString + "/100.00))), 8, 2), " + _
                        "Total = Str(Sum(Monto), 8, 2) " + _
                        "From TFacturas " + _
                        "Where 	NumFactura > 0 and Cancelada = 0 and Fecha_Emision >= @FechaInicio and Fecha_Emision <= @FechaFin " + _
                        "Group By NumEmpresa " + _
                        "Having Sum(Monto) > " + Consumio.ToString + " " + _
                        "Order By Sum(Monto) desc"
                Titulo.Text = "Reporte de Clientes Principales"


        End Select

        'Creamos el Data Adapter.
        If sql1 <> "" Then
            ' Every report query receives all five parameters, whether it names them or not.
            ' Appending '' turns a missing request field into an empty string rather than Nothing.
            ' da is kept for the totals step below, which only swaps its CommandText.
            Try
                da = New SqlDataAdapter(sql1, dc)
                da.SelectCommand.Parameters.AddWithValue("@FechaInicio", FechaInicio & "")
                da.SelectCommand.Parameters.AddWithValue("@FechaFin", FechaFin & "")
                da.SelectCommand.Parameters.AddWithValue("@EmpresaInicial", OrdenDeCarga & "")
                da.SelectCommand.Parameters.AddWithValue("@EmpresaFinal", EmpresaFinal & "")
                da.SelectCommand.Parameters.AddWithValue("@Canceladas", VentasCanceladas & "")
                ds = New DataSet
                da.Fill(ds, "TABLA")
                ' Datos is bound to the default view. The formatting step further down relies on
                ' its cells following the SELECT column order of sql1.
                Datos.DataSource = ds.Tables("TABLA").DefaultView  'Ponemos de DataSource a la tabla 1.
                Datos.DataBind()
            Catch
                Response.Redirect(Application.Item("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, sql1))
            End Try
        End If

        'Creamos la consulta de los totales
        If sql3 <> "" Then
            Try
                ' Runs sql3 on the same adapter with the same five parameters. Every branch that
                ' sets sql3 also sets a non-empty sql1, so da already exists here.
                da.SelectCommand.CommandText = sql3
                ds = New DataSet
                da.Fill(ds, "TABLA2")
                Totales.DataSource = ds.Tables("TABLA2").DefaultView  'Ponemos de DataSource la funcion.
                Totales.DataBind()
            Catch
                Response.Redirect(Application.Item("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, sql3))
            End Try

            ' The footer loops read the formatted text of the bound Totales rows and parse it back
            ' into numbers. They must therefore run after a bind and before the rebind below.
            Select Case Request("TipoReporte")
                ' Sums reception counts and volume. Column 3 holds only the constant Monto = 1, so
                ' it is hidden. The count footer uses CStr, so three receptions show as '3'.
                Case "0"
                    'hacemos las sumatorias de cada producto
                    Totales.Columns(3).Visible = False
                    For i = 0 To Totales.Items.Count - 1
                        NumTanques = NumTanques + CType(Totales.Items(i).Cells(1).Text, Double)
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                    Next
                    Totales.Dispose()
                    Totales.Columns(1).FooterText = CStr(NumTanques)
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                Case "1"


                Case "2"
                    'hacemos las sumatorias de cada producto
                    Totales.Columns(3).Visible = False
                    For i = 0 To Totales.Items.Count - 1
                        NumTanques = NumTanques + CType(Totales.Items(i).Cells(1).Text, Double)
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                    Next
                    Totales.Dispose()

                    Totales.Columns(1).FooterText = CStr(NumTanques)
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                ' Column 1, the count of readings, is also hidden, so only the summed averages
                ' show, in the column 2 footer.
                Case "10"
                    'hacemos las sumatorias de cada producto
                    Totales.Columns(3).Visible = False
                    Totales.Columns(1).Visible = False
                    For i = 0 To Totales.Items.Count - 1
                        NumTanques = NumTanques + CType(Totales.Items(i).Cells(1).Text, Double)
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                    Next
                    Totales.Dispose()

                    Totales.Columns(1).FooterText = CStr(NumTanques)
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                ' Sales totals: column 1 is the NumRecepciones filler and is hidden. Volume goes
                ' to the column 2 footer and the amount, as currency, to column 3. Reports 4 and 6
                ' below follow the same pattern.
                Case "3"
                    Totales.Columns(1).Visible = False
                    For i = 0 To Totales.Items.Count - 1
                        SumaMonto = SumaMonto + CDbl(Totales.Items(i).Cells(3).Text)
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                    Next
                    Totales.Dispose()

                    Totales.Columns(3).FooterText = FormatCurrency(SumaMonto, 2)
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                Case "4"
                    Totales.Columns(1).Visible = False
                    For i = 0 To Totales.Items.Count - 1
                        SumaMonto = SumaMonto + CDbl(Totales.Items(i).Cells(3).Text)
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                    Next
                    Totales.Dispose()

                    Totales.Columns(3).FooterText = FormatCurrency(SumaMonto, 2)
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                Case "5"

                Case "6" 'cortes de Turno
                    Totales.Columns(1).Visible = False
                    For i = 0 To Totales.Items.Count - 1
                        SumaMonto = SumaMonto + CDbl(Totales.Items(i).Cells(3).Text)
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                    Next
                    Totales.Dispose()

                    Totales.Columns(3).FooterText = FormatCurrency(SumaMonto, 2)
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)

                ' In report 14, cell 1 holds the product code and is hidden like the filler in
                ' report 3. The amount is the sum of invoiced TMovs.Monto.
                Case "14"
                    Totales.Columns(1).Visible = False
                    'Mostramos todo
                    For i = 0 To Totales.Items.Count - 1
                        SumaVolumen = SumaVolumen + CDbl(Totales.Items(i).Cells(2).Text)
                        SumaMonto = SumaMonto + CDbl(Totales.Items(i).Cells(3).Text)
                    Next
                    Totales.Dispose()
                    Totales.Columns(2).FooterText = FormatNumber(SumaVolumen, 2)
                    Totales.Columns(3).FooterText = FormatCurrency(SumaMonto, 2)

                Case "15"

            End Select

            'Volvemos a llenar los totales para que se muestren los pies de columna
            Try
                ' Rebinding the same query brings the Totales rows back after the footer texts
                ' have been set.
                da.SelectCommand.CommandText = sql3
                ds = New DataSet
                da.Fill(ds, "TABLA2")
                Totales.DataSource = ds.Tables("TABLA2").DefaultView
                Totales.DataBind()
            Catch
                Response.Redirect(Application.Item("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, sql1))
            End Try
        End If

        ' An empty Datos or Totales is hidden together with its title and replaced by a message in
        ' LArriba or LAbajo; otherwise, cells are rewritten by index. The indexes follow each
        ' sql1's SELECT column order, so moving a column in a query means changing the index here
        ' too.
        Select Case Request("TipoReporte")
            Case "0"
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 2 is the summed Monto, rewritten as currency text.
                        Datos.Items(i).Cells(2).Text = FormatCurrency(Datos.Items(i).Cells(2).Text, 2)
                    Next
                End If
                'Miramos a ver si hubo recepciones en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

            Case "1"    'Conciliaciones
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        ' Cells 0 and 1 are the reconciliation's FechaInicial and FechaFinal.
                        Datos.Items(i).Cells(0).Text = FechaHora(Datos.Items(i).Cells(0).Text)
                        Datos.Items(i).Cells(1).Text = FechaHora(Datos.Items(i).Cells(1).Text)
                    Next
                    ' The header period becomes the first row's formatted range, replacing the
                    ' requested dates.
                    LPeriodo.Text = Datos.Items(0).Cells(0).Text + " a " + Datos.Items(0).Cells(1).Text
                End If

            Case "2"    'recepciones
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1 'Arreglamos el Formato de la Fecha
                        ' Cell 6 is Fecha Recepcion. Cells 7 and 8 are Fecha Documento and Fecha
                        ' Registro, and FechaHora errors on those two are ignored, so the cell
                        ' keeps its raw text.
                        Datos.Items(i).Cells(6).Text = FechaHora(Datos.Items(i).Cells(6).Text)
                        Try
                            Datos.Items(i).Cells(7).Text = FechaHora(Datos.Items(i).Cells(7).Text)
                        Catch

                        End Try
                        Try
                            Datos.Items(i).Cells(8).Text = FechaHora(Datos.Items(i).Cells(8).Text)
                        Catch

                        End Try
                    Next
                End If

                'Miramos a ver si hubo recepciones en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

            Case "10" 'Existencias
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 7 is the reading date from TExistenciasTanques.
                        Datos.Items(i).Cells(7).Text = FechaHora(Datos.Items(i).Cells(7).Text)
                    Next
                End If

                'Miramos a ver si hubo existencias en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA EXISTENCIA EN ESE PERIODO"
                End If

            Case "3"
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 1 is Fecha and cell 7 is Monto in the sales detail.
                        Datos.Items(i).Cells(1).Text = FechaHora(Datos.Items(i).Cells(1).Text)
                        Datos.Items(i).Cells(7).Text = FormatCurrency(Datos.Items(i).Cells(7).Text, 2)
                    Next
                End If

                'Miramos a ver si hubo ventas en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                End If

            ' Reports 4 and 5 are bound as returned, with no empty-result message and no cell
            ' rewriting.
            Case "4"

            Case "5" 'Totalizadores

            Case "6" 'Cortes de Turno
                'Resumen de cortes de turno
                'Consulta Principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUN CORTE DE TURNO EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        ' Cell 10 is the char(16) cut date produced by the convert in sql1.
                        Datos.Items(i).Cells(10).Text = FechaHora(Datos.Items(i).Cells(10).Text)
                        'cells(2) es la columna de Monto
                        Datos.Items(i).Cells(2).Text = FormatCurrency(Datos.Items(i).Cells(2).Text, 2)
                    Next
                End If

                'Miramos a ver si hubo cortes en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUN CORTE DE TURNO EN ESE PERIODO"
                End If

            Case "12" 'Sat de ventas
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                End If

                'Miramos a ver si hubo ventas en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA VENTA EN ESE PERIODO"
                End If

            Case "13" 'Sat de recepciones
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

                'Miramos a ver si hubo recepciones en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA RECEPCION EN ESE PERIODO"
                End If

            Case "14"
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        ' Cells 5, 6 and 7 are Subtotal, Iva and Total as Str text; FormatCurrency
                        ' parses and reformats them.
                        Datos.Items(i).Cells(5).Text = FormatCurrency(Datos.Items(i).Cells(5).Text, 2)
                        Datos.Items(i).Cells(6).Text = FormatCurrency(Datos.Items(i).Cells(6).Text, 2)
                        Datos.Items(i).Cells(7).Text = FormatCurrency(Datos.Items(i).Cells(7).Text, 2)
                    Next
                End If

                'Miramos a ver si hubo facturas en ese Periodo
                If Totales.Items.Count = 0 Then
                    Totales.Visible = False
                    Titulo2.Visible = False
                    LAbajo.Visible = True
                    LAbajo.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                End If

            Case "15"
                'Consulta principal
                If Datos.Items.Count = 0 Then
                    Datos.Visible = False
                    Titulo1.Visible = False
                    LArriba.Visible = True
                    LArriba.Text = "NO SE ENCONTRO NINGUNA FACTURA EN ESE PERIODO"
                Else
                    For i = 0 To Datos.Items.Count - 1
                        Faltantes = Faltantes + CDbl(Datos.Items(i).Cells(5).Text)
                        Sobrantes = Sobrantes + CDbl(Datos.Items(i).Cells(6).Text)
                        Volumen = Volumen + CDbl(Datos.Items(i).Cells(7).Text)
                        ' In the clients report, cells 5 to 7 are likewise Subtotal, Iva and
                        ' Total, rewritten as currency.
                        Datos.Items(i).Cells(5).Text = FormatCurrency(Datos.Items(i).Cells(5).Text, 2)
                        Datos.Items(i).Cells(6).Text = FormatCurrency(Datos.Items(i).Cells(6).Text, 2)
                        Datos.Items(i).Cells(7).Text = FormatCurrency(Datos.Items(i).Cells(7).Text, 2)
                    Next
                End If
        End Select

        ' Closes the shared connection once all grids are bound. ResumenVentas closes its own
        ' connection.
        dc.Close()
        ' The content type makes the browser pass the rendered HTML tables to a spreadsheet
        ' application. It can be set at the end of Load because the page is written out only after
        ' Load.
        Response.ContentType = "application/vnd.ms-excel"

    End Sub

    ''' <summary>
    ''' Walks Directorio depth first. Matching files of the folder itself that pass
    ''' EntreFechasArchivos come first, then the results of each subfolder in turn. It returns an
    ''' ArrayList of full paths, which is empty when nothing matches, and reports 12 and 13 bind it
    ''' to DatosArchivos.
    ''' </summary>
    Protected Function ProcesarDirectorio(ByVal Directorio As String, ByVal Busqueda As String, ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection

        Dim array1() As String = Directory.GetDirectories(Directorio)
        Dim list1 As New System.Collections.ArrayList
        Dim s1, s2 As String
        Dim lista As ICollection
        Dim lista2 As ICollection
        Dim Archivos As String()
        ' Primero, procesamos los archivos
        Archivos = Directory.GetFiles(Directorio, Busqueda)
        For Each s2 In Archivos
            ' Directory.GetFiles returns paths that include the folder, so EntreFechasArchivos and
            ' ObtenerFecha work on the whole path.
            If EntreFechasArchivos(FechaInicial, FechaFinal, s2) Then
                list1.Insert(list1.Count, s2)
            End If
        Next s2

        ' Recorremos los subdirectorios
        For Each s1 In array1
            ' Recursion goes as deep as the folder tree. Each subfolder's list is appended at the
            ' end, so the parent's files stay first.
            lista = ProcesarDirectorio(s1, Busqueda, FechaInicial, FechaFinal)
            If lista.Count > 0 Then
                list1.InsertRange(list1.Count, lista)
            End If
        Next s1

        lista2 = list1
        ProcesarDirectorio = lista2

    End Function

    ''' <summary>
    ''' Opens each path bound to DatosArchivos, splits every non-blank line on '|', and keeps lines
    ''' of type 'D' whose field 10 falls in the period. Fields 3 to 10 become the row: movement
    ''' number, dispenser, hose, product code, volume, price, amount and date. Kept sales also feed
    ''' the class-level accumulators that TotalesArchivos reads.
    ''' </summary>
    Protected Function ProcesarArchivosVentas(ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection

        Dim Linea As String
        Dim Datos As Array
        Dim list1 As New System.Collections.ArrayList
        Dim i As Integer
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myView As DataView

        Dim lista2 As ICollection
        'Abrimo la tabla donde vamos a insertar las ventas
        myTable = New DataTable
        ' Apart from the movement number, the columns are typed String because they hold
        ' FormatNumber, FormatCurrency and FechaHora text.
        myTable.Columns.Add(New DataColumn("No. Mov", GetType(Integer)))
        myTable.Columns.Add(New DataColumn("Dispensario", GetType(String)))
        myTable.Columns.Add(New DataColumn("Manguera", GetType(String)))
        myTable.Columns.Add(New DataColumn("Producto", GetType(String)))
        myTable.Columns.Add(New DataColumn("Volumen", GetType(String)))
        myTable.Columns.Add(New DataColumn("Precio", GetType(String)))
        myTable.Columns.Add(New DataColumn("Monto", GetType(String)))
        myTable.Columns.Add(New DataColumn("Fecha", GetType(String)))

        'hacemos el proceso de lectura de archivos
        For i = 0 To DatosArchivos.Items.Count - 1
            ' Paths come from cell 0 of DatosArchivos, so that grid must be bound before this
            ' runs.
            Dim FileToRead As StreamReader = File.OpenText(DatosArchivos.Items(i).Cells(0).Text)
            FileToRead.BaseStream.Seek(0, SeekOrigin.Begin)
            ' Peek returns -1 at end of stream, so the loop reads through the last line.
            Do While FileToRead.Peek() > -1
                Try
                    Linea = Trim(FileToRead.ReadLine)
                    If Linea <> "" Then
                        'leemos cada renglon para separar las ventas
                        Datos = Split(Linea, "|")
                        ' Only record type 'D' produces rows; other record types are skipped.
                        Select Case Datos(0)
                            Case "D"
                                ' Only the first 16 characters of field 10 are compared against
                                ' bounds in 'yyyy-mm-dd hh:mm' form, so the comparison orders
                                ' correctly only if the file writes dates in that same text form.
                                If EntreFechasRegistros(FechaInicial, FechaFinal, Left(Datos(10), 16)) Then
                                    'Cargamos los datos al DataTable
                                    myRow = myTable.NewRow
                                    myRow(0) = CInt(Datos(3))
                                    myRow(1) = Datos(4)
                                    myRow(2) = Datos(5)
                                    ' Codes 32011, 32012 and 34006 select the Magna, Premium and
                                    ' Diesel accumulators. Any other code leaves Producto empty,
                                    ' still adds the row, and leaves the totals untouched.
                                    Select Case Datos(6)        'Clave Producto
                                        Case "32011" '= "MAGNA"
                                            myRow(3) = "Magna"
                                            ' Datos is an untyped Array. With Option Strict Off,
                                            ' adding its string element to a Double converts the
                                            ' text to a number. Text that is not a number throws
                                            ' and goes to the Catch.
                                            VolumenMagna = VolumenMagna + Datos(7)
                                            CuantasMagna = CuantasMagna + 1
                                            MontoMagna = MontoMagna + Datos(9)
                                        Case "32012" '= "PREMIUM"
                                            myRow(3) = "Premium"
                                            VolumenPremium = VolumenPremium + Datos(7)
                                            CuantasPremium = CuantasPremium + 1
                                            MontoPremium = MontoPremium + Datos(9)
                                        Case "34006" '= "DIESEL"
                                            myRow(3) = "Diesel"
                                            VolumenDiesel = VolumenDiesel + Datos(7)
                                            CuantasDiesel = CuantasDiesel + 1
                                            MontoDiesel = MontoDiesel + Datos(9)
                                    End Select
                                    myRow(4) = FormatNumber(Datos(7), 2) 'Volumen
                                    myRow(5) = FormatCurrency(Datos(8), 2)   'Precio
                                    myRow(6) = FormatCurrency(Datos(9), 2)  'Monto
                                    myRow(7) = FechaHora(CStr(Datos(10))) 'Fecha

                                    'Insertamos la fila en el dataset
                                    myTable.Rows.Add(myRow)
                                End If
                        End Select


                    End If

                Catch

                    ' Any error on a line closes the file and redirects, which ends the request,
                    ' so one bad line stops the whole report.
                    FileToRead.Close()
                    Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=1106&error=" + QuitarCambioDeLinea(Err.Description, ""))

                End Try

            Loop
            FileToRead.Close()
        Next

        ' The view wraps the table in file and line order, with no sort applied.
        myView = New DataView(myTable)

        lista2 = myView
        ProcesarArchivosVentas = lista2

    End Function

    ''' <summary>
    ''' Works like ProcesarArchivosVentas over the bound REC files, but checks no record type. Every
    ''' non-blank line needs at least 14 '|' fields: tank in field 2, product code in 3, volume in 6
    ''' and date in 13. Lines outside the period are skipped.
    ''' </summary>
    Protected Function ProcesarArchivosRecepciones(ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection

        Dim Linea As String
        Dim Datos As Array
        Dim list1 As New System.Collections.ArrayList
        Dim i As Integer
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myView As DataView

        Dim lista2 As ICollection
        'Abrimo la tabla donde vamos a insertar las recepciones
        myTable = New DataTable
        myTable.Columns.Add(New DataColumn("Tanque", GetType(String)))
        myTable.Columns.Add(New DataColumn("Producto", GetType(String)))
        myTable.Columns.Add(New DataColumn("Volumen Recepcion", GetType(String)))
        myTable.Columns.Add(New DataColumn("Fecha Recepcion", GetType(String)))

        'hacemos el proceso de lectura de archivos
        For i = 0 To DatosArchivos.Items.Count - 1
            Dim FileToRead As StreamReader = File.OpenText(DatosArchivos.Items(i).Cells(0).Text)
            FileToRead.BaseStream.Seek(0, SeekOrigin.Begin)
            Do While FileToRead.Peek() > -1
                Try
                    Linea = Trim(FileToRead.ReadLine)
                    If Linea <> "" Then
                        'leemos cada renglon para separar las recepciones
                        Datos = Split(Linea, "|")
                        ' A line with fewer fields raises an index error here, which the Catch
                        ' turns into the error page.
                        If EntreFechasRegistros(FechaInicial, FechaFinal, Left(Datos(13), 16)) Then

                            'Cargamos los datos al DataTable
                            myRow = myTable.NewRow
                            myRow(0) = Datos(2) '# Tanque
                            Select Case Datos(3) '# Producto

                                Case "32011" '= "MAGNA"
                                    myRow(1) = "Magna"
                                    VolumenMagna = VolumenMagna + Datos(6)
                                    CuantasMagna = CuantasMagna + 1
                                    ' The amount fields are set to 1 rather than summed.
                                    ' TotalesArchivos therefore shows 1 for a product with
                                    ' receptions and 0 otherwise, and report 13 hides that column.
                                    MontoMagna = 1
                                Case "32012" '= "PREMIUM"
                                    myRow(1) = "Premium"
                                    VolumenPremium = VolumenPremium + Datos(6)
                                    CuantasPremium = CuantasPremium + 1
                                    MontoPremium = 1
                                Case "34006" '= "DIESEL"
                                    myRow(1) = "Diesel"
                                    VolumenDiesel = VolumenDiesel + Datos(6)
                                    CuantasDiesel = CuantasDiesel + 1
                                    MontoDiesel = 1

                            End Select
                            'Cargamos los datos al DataTable
                            myRow(2) = FormatNumber(Datos(6), 2) 'Volumen
                            myRow(3) = FechaHora(CStr(Datos(13))) 'Fecha

                            'Insertamos la fila en el dataset
                            myTable.Rows.Add(myRow)
                        End If
                    End If

                Catch

                    ' As with sales, an error on any line closes the file and ends the request
                    ' through the redirect.
                    FileToRead.Close()
                    Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=1106&error=" + QuitarCambioDeLinea(Err.Description, ""))

                End Try

            Loop
            FileToRead.Close()
        Next

        myView = New DataView(myTable)

        lista2 = myView
        ProcesarArchivosRecepciones = lista2

    End Function

    ''' <summary>
    ''' Builds the date part of the file wildcard. Both bounds are widened by a day and written as
    ''' text with Ano, Mes and Dia; if the texts are equal, the whole text is used. Otherwise the
    ''' loop grows a prefix of the start text while it still occurs somewhere in the end text,
    ''' keeping the last match. For 'abcd' and 'abxd' it tries 'a' and 'ab', stops at 'abc', and
    ''' returns 'ab'.
    ''' </summary>
    Protected Function GeneraBusqueda(ByVal FechaInicial As String, ByVal FechaFinal As String) As String
        'Generamos la busqueda por wildcards del nombre del archivo
        Dim Resultado, SubStringBusqueda2, SubStringInicio, SubStringFinal As String
        Dim i As Integer

        ' The bounds are widened by one day on each side, the same way EntreFechasArchivos widens
        ' them.
        FechaInicial = DateAdd(DateInterval.Day, -1, CDate(FechaInicial)).ToString
        FechaFinal = DateAdd(DateInterval.Day, 1, CDate(FechaFinal)).ToString

        i = 1
        'ObtenemosInicio y fin de la cadena
        SubStringInicio = Ano(CDate(FechaInicial)).ToString + Mes(CDate(FechaInicial)).ToString + Dia(CDate(FechaInicial)).ToString
        SubStringFinal = Ano(CDate(FechaFinal)).ToString + Mes(CDate(FechaFinal)).ToString + Dia(CDate(FechaFinal)).ToString
        If SubStringInicio = SubStringFinal Then
            Resultado = SubStringInicio
        Else
            'Si son diferentes tenemos que buscar la coincidencia comparativa de izquierda  a derecha,
            'Pork seguramente tienen el mismo año y la misma decena del mes apartir de "La Decena"
            Do While (InStr(SubStringFinal, Left(SubStringInicio, i))) > 0
                ' If even the first character is absent from the end text, Resultado stays
                ' Nothing. It then concatenates as an empty string, leaving only the station and
                ' the tag in the pattern.
                Resultado = Left(SubStringInicio, i)
                i = i + 1
            Loop

        End If
        Return Resultado
    End Function

    ''' <summary>
    ''' Decides from the name alone whether a file may hold records of the period. The eight
    ''' characters ObtenerFecha returns are compared as text with the bounds widened by a day on
    ''' each side. Files near the edges pass, and EntreFechasRegistros later drops their lines
    ''' outside the exact range.
    ''' </summary>
    Protected Function EntreFechasArchivos(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal FileName As String) As Boolean
        Dim fecha_archivo, fecha_ini, fecha_fin As String
        Dim Res As Boolean

        FechaInicial = DateAdd(DateInterval.Day, -1, CDate(FechaInicial)).ToString
        FechaFinal = DateAdd(DateInterval.Day, 1, CDate(FechaFinal)).ToString

        'vamos a tomar el Inicio y final de la fecha, ya que renglon por renglon no coinciden
        'Las fechas estan en Lexicografico
        fecha_ini = Ano(CDate(FechaInicial)).ToString + Mes(CDate(FechaInicial)).ToString + Dia(CDate(FechaInicial)).ToString
        fecha_fin = Ano(CDate(FechaFinal)).ToString + Mes(CDate(FechaFinal)).ToString + Dia(CDate(FechaFinal)).ToString
        'Obtenemos los valores de la fecha del archivo
        'Elparametro que mandamos es todo el nombre del archivo
        fecha_archivo = ObtenerFecha(FileName)

        ' Text comparison orders dates correctly only when both bounds and the name part are digit
        ' strings of the same width, year first.
        If fecha_archivo >= fecha_ini And fecha_archivo <= fecha_fin Then
            Res = True
        Else
            Res = False
        End If

        Return Res

    End Function

    ''' <summary>
    ''' Turns two 'dd/mm/yyyy hh:mm' strings into 'yyyy-mm-dd hh:mm' bounds and tests Fecha against
    ''' them as text, both ends inclusive. It reads fixed positions: characters 1-2 are the day, 4-5
    ''' the month, 7-10 the year, and the last five the time. A value in another layout yields
    ''' bounds built from the wrong characters.
    ''' </summary>
    Protected Function EntreFechasRegistros(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Fecha As String) As Boolean

        Dim resp_fecha As Boolean
        Dim var_fecha As String
        Dim var_mes As String
        Dim var_ano As String
        Dim var_hora As String
        Dim fecha_string_ini, fecha_string_fin As String

        'Obtiene las fechas en formato aaaa-mm-dd hh:mm, para poder hacer la comparacion.

        var_fecha = Left(FechaInicial, 2)
        var_mes = Mid(FechaInicial, 4, 2)
        var_ano = Mid(FechaInicial, 7, 4)
        var_hora = Right(FechaInicial, 5)
        fecha_string_ini = var_ano + "-" + var_mes + "-" + var_fecha + " " + var_hora

        var_fecha = Left(FechaFinal, 2)
        var_mes = Mid(FechaFinal, 4, 2)
        var_ano = Mid(FechaFinal, 7, 4)
        var_hora = Right(FechaFinal, 5)
        fecha_string_fin = var_ano + "-" + var_mes + "-" + var_fecha + " " + var_hora

        ' Fecha must be in the same 16-character form for the text comparison to follow time
        ' order; both callers pass Left(field, 16).
        If Fecha >= fecha_string_ini And Fecha <= fecha_string_fin Then
            resp_fecha = True
        Else
            resp_fecha = False
        End If

        Return resp_fecha

    End Function

    ''' <summary>
    ''' Returns the eight characters just before the first '.' in FileName. The callers pass full
    ''' paths from GetFiles, and InStr searches them from the left.
    ''' </summary>
    Protected Function ObtenerFecha(ByVal FileName As String) As String
        Dim PosInicial As Integer

        PosInicial = InStr(FileName, ".")
        ' With no dot, InStr gives 0; with a dot among the first eight characters, the start falls
        ' below 1. Mid throws in both cases.
        Return Mid(FileName, PosInicial - 8, 8)

    End Function

    ''' <summary>
    ''' Builds the totals view for reports 12 and 13 from the class-level accumulators. It always
    ''' returns three rows in the order DIESEL, MAGNA, PREMIUM, even for products without lines,
    ''' with the columns as text. Calling it twice in one request gives the same rows, since it only
    ''' reads the fields.
    ''' </summary>
    Protected Function TotalesArchivos() As ICollection
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myView As DataView
        Dim lista2 As ICollection

        'Abrimos el datatable
        myTable = New DataTable
        'Añadimos Columnas al DataSet
        myTable.Columns.Add(New DataColumn("Producto", GetType(String)))
        ' The column names match those of the sql3 queries, so the Totales grid and its footer
        ' code treat file totals the same way as database totals.
        myTable.Columns.Add(New DataColumn("NumRecepciones", GetType(String)))
        myTable.Columns.Add(New DataColumn("Volumen", GetType(String)))
        myTable.Columns.Add(New DataColumn("Monto", GetType(String)))

        'Llenamos los datos
        myRow = myTable.NewRow
        ' Values pass through ToString and FormatNumber or FormatCurrency with two decimals. The
        ' footer loop in Page_Load parses that text back with CDbl.
        myRow(0) = "DIESEL"
        myRow(1) = FormatNumber(CuantasDiesel.ToString, 2)
        myRow(2) = FormatNumber(VolumenDiesel.ToString, 2)
        myRow(3) = FormatCurrency(MontoDiesel.ToString, 2)
        'Insertamos la fila en el dataset
        myTable.Rows.Add(myRow)

        myRow = myTable.NewRow
        myRow(0) = "MAGNA"
        myRow(1) = FormatNumber(CuantasMagna.ToString, 2)
        myRow(2) = FormatNumber(VolumenMagna.ToString, 2)
        myRow(3) = FormatCurrency(MontoMagna.ToString, 2)
        'Insertamos la fila en el dataset
        myTable.Rows.Add(myRow)

        myRow = myTable.NewRow
        myRow(0) = "PREMIUM"
        myRow(1) = FormatNumber(CuantasPremium.ToString, 2)
        myRow(2) = FormatNumber(VolumenPremium.ToString, 2)
        myRow(3) = FormatCurrency(MontoPremium.ToString, 2)
        'Insertamos la fila en el dataset
        myTable.Rows.Add(myRow)

        'Retornamos la tabla en un objeto DataView
        myView = New DataView(myTable)
        lista2 = myView
        TotalesArchivos = lista2

    End Function

    ''' <summary>
    ''' For each product with Tipo 1 and Producto above 0, VolumenTotal sums all sales and
    ''' VolumenSAT only those with Cancelado = 0. Diferencia is therefore the cancelled volume and
    ''' Porcentaje its share: 1000 and 950 give 50.00 and "5.00 %". It opens its own connection from
    ''' Application("Conexion"). A Sum over no rows is NULL, which isnull turns into 0.
    ''' </summary>
    Protected Function ResumenVentas(ByVal FechaInicial As String, ByVal FechaFinal As String) As ICollection

        Dim dc As SqlConnection = Nothing
        Dim cm As New SqlCommand
        Dim sql1 As String
        Dim reader As SqlDataReader = Nothing
        Dim DBase As String

        sql1 = ""
        DBase = Application.Item("Conexion")
        Dim myTable As DataTable
        Dim myRow As DataRow

        'Abrimo la tabla donde vamos a insertar las ventas
        myTable = New DataTable
        ' All five columns hold formatted text; the arithmetic below parses cells 1 to 3 back into
        ' numbers.
        myTable.Columns.Add(New DataColumn("Producto", GetType(String)))
        myTable.Columns.Add(New DataColumn("VolumenTotal", GetType(String)))
        myTable.Columns.Add(New DataColumn("VolumenSAT", GetType(String)))
        myTable.Columns.Add(New DataColumn("Diferencia", GetType(String)))
        myTable.Columns.Add(New DataColumn("Porcentaje", GetType(String)))

        ' A failure to connect redirects with the same parameters Page_Load uses for its own
        ' connection error.
        Try
            dc = New SqlConnection(DBase)
            dc.Open()
            cm.Connection = dc
        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application.Item("BD") + ", Servidor: " + Application.Item("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' The two subqueries run once per TProductos row. The dates are bound as @FechaInicial
            ' and @FechaFinal and read as day, month, year because of Set Dateformat dmy.
            sql1 = "Set Dateformat dmy " + _
                  "Select Descripcion, " + _
                  "VolumenTotal=isnull((Select Sum(Volumen) From TMovs Where 	Producto = TProductos.Producto and " + _
                  "NumPosCarga > 0 and Fecha Between @FechaInicial and @FechaFinal), 0), " + _
                  "VolumenSAT=isnull((Select Sum(Volumen) From TMovs Where 	Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between @FechaInicial and @FechaFinal and Cancelado = 0), 0) " + _
                  "From TProductos Where Tipo = 1 and Producto > 0 Order by Producto"
            cm.CommandText = sql1
            cm.Parameters.AddWithValue("@FechaInicial", FechaInicial & "")
            cm.Parameters.AddWithValue("@FechaFinal", FechaFinal & "")
            reader = cm.ExecuteReader()

        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&ref=&error=" + QuitarCambioDeLinea(Err.Description, sql1))
        End Try

        Try
            ' The reader loop has its own Try, so an error while reading or formatting any product
            ' redirects, with the SQL text in the error message.
            Do While reader.Read()
                myRow = myTable.NewRow
                myRow(0) = reader.Item("Descripcion")
                myRow(1) = FormatNumber(reader.Item("VolumenTotal"), 2)
                myRow(2) = FormatNumber(reader.Item("VolumenSAT"), 2)
                ' Diferencia and Porcentaje are computed from the already formatted cells. With
                ' Option Strict Off, the late-bound subtraction and division convert that text
                ' back into numbers.
                myRow(3) = FormatNumber(myRow.Item(1) - myRow.Item(2), 2)
                myRow(4) = FormatNumber((myRow.Item(3) / myRow.Item(1)) * 100, 2) + " %"
                'Insertamos la fila en el dataset
                myTable.Rows.Add(myRow)
            Loop

        Catch
            Response.Redirect(Application.Item("PaginaError") + "?back=-1&err=-1&ref=&error=" + QuitarCambioDeLinea(Err.Description, sql1))
        End Try

        dc.Close()
        ' The view over the filled table is bound straight to Datos by report 16, bypassing the
        ' adapter steps of Page_Load.
        Return New DataView(myTable)

    End Function

End Class
