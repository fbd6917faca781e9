' Builds a shift-cut report for the station whose number is held in the session's NumEs, and sends
' it to the browser as an Excel spreadsheet. Page_Load opens one connection and transaction and
' fills the station header labels. It then creates a session temporary table of type 2 movements
' with NumCorte 0, and runs the ReporteInicialCorteTurno procedure on that same connection to fill
' the Datos grid. Last, it fills the Totales grid with per-product sums and footer totals.
' ListaPosCargas cleans the requested loading positions before they enter the SQL, and each
' failing step redirects to the error page held in application state.
Imports System.Data.SqlClient
Imports System.Math
Partial Class reporte_inicial_corte_turno_excel
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The steps must keep this order: the temporary table is created before the procedure call,
    ''' and the connection stays open until the last query.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Conexion As SqlConnection = Nothing
        Dim Comando As New SqlCommand
        Dim Transaccion As SqlTransaction
        Dim Fila As Integer
        Dim DataReader As SqlDataReader = Nothing
        Dim SQL As String = ""
        ' Doubling single quotes keeps the requested end date inside the quoted SQL literal it is
        ' concatenated into.
        Dim FechaHasta As String = Replace(Request("FechaHasta"), "'", "''")
        ' Only integers survive ListaPosCargas, so the IN lists below receive plain numbers.
        Dim PosCargas As String = ListaPosCargas(Request("PosCargas"))

        'Apertura de la conexión y de la transacción
        Dim CadenaConexion As String = Application("Conexion")
        Try
            Conexion = New SqlConnection(CadenaConexion)
            Conexion.Open()
            Transaccion = Conexion.BeginTransaction()
            ' ADO.NET requires every command on a connection with a pending local transaction to
            ' carry that transaction, so all later queries share Comando.
            Comando.Connection = Conexion
            Comando.Transaction = Transaccion
        Catch
            'Regreso a la página de error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Ciudad is the city followed directly by the state description looked up from
            ' TEstados.
            SQL = "Select RazonSocial, Siglas, RFC, ClavePemex, " + _
                  "Direccion=LTrim(RTrim(Direccion))+' Col. '+Colonia, " + _
                  "Ciudad=Ciudad+(Select Descripcion From TEstados Where Estado = TEstaciones.Estado), " + _
                       "Telefono, Fax " + _
                       "From TEstaciones Where NumEs = " + Session("NumEs").ToString()
            Comando.CommandText = SQL
            DataReader = Comando.ExecuteReader()
            ' Only the first row is read; the station number is expected to match a single
            ' TEstaciones row.
            DataReader.Read()
            LRazonSocial.Text = DataReader.Item("RazonSocial")
            LSiglas.Text = DataReader.Item("Siglas")
            LDireccion.Text = DataReader.Item("Direccion")
            LCiudad.Text = DataReader.Item("Ciudad")
            LTelefono.Text = DataReader.Item("Telefono")
            LFax.Text = DataReader.Item("Fax")
            LRFC.Text = DataReader.Item("RFC")
            DataReader.Close()
        Catch
            'Regreso a la página de error
            Conexion.Close()
            ' Response.Redirect ends the response, so the remaining steps of Page_Load do not run
            ' after any of these error branches.
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        'Creo tablas de movimientos
        Try
            'Creo una tabla temporal para almacenar los movimientos
            SQL = "Set DateFormat dmy " + _
                  "Select TPosCarga.Descripcion, PC=TMovs.NumPosCarga, P=TMovs.Producto, " + _
                  "'Producto'=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " + _
                  "Sum(TMovs.Volumen) as Volumen, " + _
                  "Sum(TMovs.Monto) as Monto, " + _
                  "TotalizadorInicial=Max(Totalizador), " + _
                  "TotalizadorFinal=Max(Totalizador), " + _
                  "Diferencia=Max(Totalizador) " + _
                  "into #ReporteInicialCorteTurno From TMovs, TPosCarga " + _
                  "Where " + _
                  "	TMovs.NumPosCarga = TPosCarga.NumPosCarga and TMovs.NumEs = TPosCarga.NumEs " + _
                  "and Fecha >= TPosCarga.FechaCorte and Fecha < '" + FechaHasta + "' " + _
                  "and TMovs.NumPosCarga in (" + PosCargas + ") " + _
                  "and TMovs.NumEs = " + Session("NumEs").ToString() + " " + _
                  "and TMovs.Producto in (TPosCarga.Producto1, TPosCarga.Producto2, TPosCarga.Producto3) " + _
                  "and TipoMov = 2 " + _
                  "and NumCorte = 0 " + _
                  "Group By TMovs.Producto, TPosCarga.Descripcion, TMovs.NumPosCarga " + _
                  "Order By TPosCarga.Descripcion "

            ' The # table exists only for this connection's session. It holds the volume and
            ' amount sums per loading position and product, from each position's FechaCorte up to,
            ' but excluding, FechaHasta, read in day-month-year order. TotalizadorInicial,
            ' TotalizadorFinal and Diferencia all start as the group's highest Totalizador
            ' reading.
            Comando.CommandText = SQL
            Comando.ExecuteNonQuery()
        Catch
            Transaccion.Rollback()
            Conexion.Close()
            'Regreso a la página de error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        Try
            ' Runs on the same connection and transaction, after the temporary table has been
            ' created.
            SQL = "Exec ReporteInicialCorteTurno " + Session("NumEs").ToString() + ", '" + FechaHasta + "'"
            Comando.CommandText = SQL
            DataReader = Comando.ExecuteReader()
            Datos.DataSource = DataReader
            Datos.DataBind()
            DataReader.Close()
        Catch
            If DataReader IsNot Nothing Then DataReader.Close()
            Transaccion.Rollback()
            Conexion.Close()
            'Regreso a la página de error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        ' Column 7 becomes column 6 minus column 5, rounded to two decimals. For example, 1250.75
        ' and 1000.5 give 250.25. Both cells must hold text that CDbl can parse in the current
        ' culture.
        For Fila = 0 To Datos.Items.Count - 1
            Datos.Items(Fila).Cells(7).Text = Math.Round((CDbl(Datos.Items(Fila).Cells(6).Text) - CDbl(Datos.Items(Fila).Cells(5).Text)), 2).ToString
        Next

        'Obtengo los totales
        Try
            ' Same filters as the temporary table, but grouped only by product, so each product
            ' gets one row across all requested positions.
            SQL = "Set DateFormat dmy " + _
                  "Select P=TMovs.Producto, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(TMovs.Volumen) as Volumen, " + _
                  "Sum(TMovs.Monto) as Monto From TMovs, TPosCarga " + _
                  "Where " + _
                  "	TMovs.NumPosCarga = TPosCarga.NumPosCarga and TMovs.NumEs = TPosCarga.NumEs " + _
                  "and Fecha >= TPosCarga.FechaCorte and Fecha < '" + FechaHasta + "' " + _
                  "and TMovs.NumPosCarga in (" + PosCargas + ") " + _
                  "and TMovs.NumEs = " + Session("NumEs").ToString() + " " + _
                  "and TMovs.Producto in (TPosCarga.Producto1, TPosCarga.Producto2, TPosCarga.Producto3) " + _
                  "and TipoMov = 2 " + _
                  "and NumCorte = 0 " + _
                  "Group By TMovs.Producto"

            Comando.CommandText = SQL
            DataReader = Comando.ExecuteReader()
            Totales.DataSource = DataReader
            Totales.DataBind()
            DataReader.Close()
        Catch
            If DataReader IsNot Nothing Then DataReader.Close()
            Transaccion.Rollback()
            'Regreso a la página de error
            Conexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        'Sumo los volúmenes y montos de la tabla de totales
        Try
            ' Values accumulate from the bound cells. For example, column 2 values 100.5 and
            ' 200.25 give VolumenTotal 300.75.
            Dim VolumenTotal As Double, MontoTotal As Double
            For Fila = 0 To Totales.Items.Count - 1
                VolumenTotal += CDbl(Totales.Items(Fila).Cells(2).Text)
                MontoTotal += CDbl(Totales.Items(Fila).Cells(1).Text)
            Next
            Totales.Dispose()
            ' The footer text is stored on the column objects rather than on the rows, so it is
            ' kept when the grid is bound again below.
            Totales.Columns(2).FooterText = FormatCurrency(VolumenTotal, 2)
            Totales.Columns(1).FooterText = FormatNumber(MontoTotal, 2)
        Catch
            Conexion.Close()
            'Regreso a la página de error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
        End Try

        Try
            ' Re-runs the identical totals query and binds Totales again, so the grid is rebuilt
            ' after its column footers were set.
            SQL = "Set DateFormat dmy " + _
                  "Select P=TMovs.Producto, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(TMovs.Volumen) as Volumen, " + _
                  "Sum(TMovs.Monto) as Monto From TMovs, TPosCarga " + _
                  "Where " + _
                  "	TMovs.NumPosCarga = TPosCarga.NumPosCarga and TMovs.NumEs = TPosCarga.NumEs " + _
                  "and Fecha >= TPosCarga.FechaCorte and Fecha < '" + FechaHasta + "' " + _
                  "and TMovs.NumPosCarga in (" + PosCargas + ") " + _
                  "and TMovs.NumEs = " + Session("NumEs").ToString() + " " + _
                  "and TMovs.Producto in (TPosCarga.Producto1, TPosCarga.Producto2, TPosCarga.Producto3) " + _
                  "and TipoMov = 2 " + _
                  "and NumCorte = 0 " + _
                  "Group By TMovs.Producto"

            Comando.CommandText = SQL
            DataReader = Comando.ExecuteReader()
            Totales.DataSource = DataReader
            Totales.DataBind()
            DataReader.Close()
        Catch
            Transaccion.Rollback()
            'Regreso a la página de error
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, SQL))
        Finally
            ' The connection is closed here whether or not the query succeeded.
            Conexion.Close()
        End Try

        ' The raw request value is HTML-encoded so it shows as literal text in the page.
        LPeriodo.Text = Server.HtmlEncode(Request("FechaHasta"))
        LFechaEmision.Text = Fechas.FechaHora(Now)

        ' With this content type, the rendered page is offered to the browser as an Excel file
        ' instead of as HTML.
        Response.ContentType = "application/vnd.ms-excel"
    End Sub

    ''' <summary>
    ''' Splits on commas, trims spaces and single quotes from each piece, and keeps only values that
    ''' parse as integers. For example, "3, '07',x" yields "3,7".
    ''' </summary>
    Private Function ListaPosCargas(ByVal Lista As String) As String
        Dim Valores As New List(Of String)
        If Lista IsNot Nothing Then
            For Each Valor As String In Lista.Split(","c)
                Dim Numero As Integer
                If Integer.TryParse(Valor.Trim().Trim("'"c), Numero) Then Valores.Add(Numero.ToString())
            Next
        End If
        ' A null list, or one with no valid numbers, gives an empty string.
        Return String.Join(",", Valores)
    End Function
End Class
