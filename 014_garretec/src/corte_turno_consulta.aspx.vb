' Shows one shift cut for the station held in the session. It opens one SQL Server connection and
' runs four queries on it in order: the station header, the cut header, the cut's movements, and
' the totalizer readings for each position. The results fill labels and two data-bound controls.
' One SqlCommand is reused for every query, with its parameters cleared each time, and each reader
' is closed before the next query runs. Any failure closes what is open and redirects to the
' application's error page.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class corte_turno_consulta
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Calls InitializeComponent during Init, which runs before Page_Load fills the controls.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: El Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' No IsPostBack check is made, so every request, postbacks included, reruns all four queries
    ''' and binds the results again.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Introducir aquí el código de usuario para inicializar la página
        Dim Puerto As SqlConnection = Nothing
        Dim comando As New SqlCommand
        Dim dsDatos As DataSet
        Dim NumRegistros As Integer
        Dim Lector As SqlDataReader = Nothing
        Dim sSQL As String
        dsDatos = New DataSet
        sSQL = ""
        Dim strConexion As String
        Dim NumEmpresa As Integer
        Dim Tickets As String

        ' The connection string comes from Application state, as do the error page, the database
        ' name and the server name used below.
        strConexion = Application("Conexion")
        NumEmpresa = Request("NumEmpresa")
        Tickets = Request("Tickets")
        Try
            Puerto = New SqlConnection(strConexion)
            Puerto.Open()
            comando.Connection = Puerto
        Catch
            ' Unlike the later steps, this redirect uses err=0 and adds the database and server
            ' names in ref. Response.Redirect ends the response, so none of the queries below run.
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Obtención de datos del estacion
        Try
            sSQL = "Select RazonSocial, Siglas, RFC, ClavePemex From TEstaciones Where NumEs = @NumEs"
            comando.CommandText = sSQL
            comando.Parameters.Clear()
            ' If the session has no NumEs, ToString throws, and the Catch sends the user to the
            ' error page.
            comando.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            Lector = comando.ExecuteReader
            ' Only the first row is used. If no station matches, Read returns False and the Item
            ' call throws, so a missing station also ends on the error page.
            Lector.Read()
            LRazonSocial.Text = Lector.Item("RazonSocial")
            LSiglas.Text = Lector.Item("Siglas")
            LRFC.Text = Lector.Item("RFC")
            LClavePemex.Text = Lector.Item("ClavePemex")
            ' The reader has to be closed here, because the same command and connection run the
            ' next query.
            Lector.Close()
        Catch
            If Lector IsNot Nothing Then Lector.Close()
            Puerto.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try


        'Obtención de datos del Corte
        Try
            ' Style 20 gives "yyyy-mm-dd hh:mi:ss", and char(16) cuts off the seconds. The
            ' UsuarioGarretec subquery must return at most one row, or the query fails and goes to
            ' the error page.
            sSQL = "Select 	NumCorte, NumEs, Descripcion, Monto, " & _
                    "UsuarioGarretec=(Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TCortesTurno.NumUsuarioGarretec), " & _
                    "FechaInicial=convert(char(16),FechaInicial,20), FechaFinal=convert(char(16),FechaFinal,20) " & _
                    "From TCortesTurno " & _
                    "Where NumCorte = @NumCorte" & _
                    " and NumEs = @NumEs"
            comando.CommandText = sSQL
            comando.Parameters.Clear()
            ' Request("NumCorte") is looked up in the query string, form, cookies and server
            ' variables. Its value is passed as a parameter and is never spliced into the SQL
            ' text.
            comando.Parameters.AddWithValue("@NumCorte", Request("NumCorte"))
            comando.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            Lector = comando.ExecuteReader
            Lector.Read()
            'Encabezado
            LNumEs.Text = Lector.Item("NumEs")
            LDescripcion.Text = Lector.Item("Descripcion")
            ' FormatCurrency uses the currency symbol and decimal places of the current thread's
            ' culture.
            LMonto.Text = FormatCurrency(Lector.Item("Monto"))
            LFechaInicial.Text = Fechas.FechaHora(Lector.Item("FechaInicial"))
            LFechaFinal.Text = Fechas.FechaHora(Lector.Item("FechaFinal"))
            LUsuarioGarretec.Text = Lector.Item("UsuarioGarretec")
            Lector.Close()
        Catch
            If Lector IsNot Nothing Then Lector.Close()
            Puerto.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        Try
            ' Producto keeps the first two characters of the product description, so "ABCD"
            ' becomes "AB". If no product matches, the subquery returns NULL. The output of
            ' convert style 20 does not depend on the DateFormat setting.
            sSQL = "Set DateFormat dmy " & _
                    "Select NumEs, NumMov, NumPosCarga, Descripcion, Fecha=convert(char(16),Fecha,20), " & _
                            "Volumen, Monto, Producto=(Select Left(Descripcion,2) From TProductos Where Producto = TMovs.Producto) " & _
                    "From TMovs " & _
                    "Where NumCorte = @NumCorte" & _
                        " and NumEs = @NumEs"
            comando.CommandText = sSQL
            comando.Parameters.Clear()
            comando.Parameters.AddWithValue("@NumCorte", Request("NumCorte"))
            comando.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            Lector = comando.ExecuteReader
            ' The reader is bound directly, and DataBind reads it forward once, so binding has to
            ' happen before Close.
            DatosCorte.DataSource = Lector
            DatosCorte.DataBind()
            Lector.Close()
        Catch
            If Lector IsNot Nothing Then Lector.Close()
            Puerto.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        'Elaborar un cilo para mostrara los datos de posiciones de carga
        Try
            ' Each detail row has three product slots, each with its own product, totalizers,
            ' volume and amount. The three Union All branches turn each slot into a separate row
            ' under shared column names. The inner join drops any slot whose product code has no
            ' match in TProductos. TCortesTurnoDetalles is filtered only by NumCorte, so the
            ' Exists test returns rows only when that cut belongs to the session's station. For
            ' example, position 2 with products in slots 1 and 3 gives two rows, sorted after
            ' position 1 and then by product code.
            sSQL = "Set DateFormat dmy " & _
                    "Select NumPosCarga, TProductos.Producto, TProductos.Descripcion as ProductoD, " & _
                           " 		TotalizadorInicial1 as TotalizadorInicial, " & _
                           " 		TotalizadorFinal1   as TotalizadorFinal, " & _
                           "		Volumen1 as Volumen, " & _
                           " 		Monto1 as Monto " & _
                           "From TCortesTurnoDetalles Inner Join TProductos " & _
                           "	On	TCortesTurnoDetalles.Producto1 = TProductos.Producto " & _
                           " Where NumCorte = @NumCorte " & _
                           "   and Exists (Select 1 From TCortesTurno Where TCortesTurno.NumCorte = @NumCorte and TCortesTurno.NumEs = @NumEs) " & _
                           "                Union all " & _
                           "Select NumPosCarga, TProductos.Producto, TProductos.Descripcion as ProductoD, " & _
                           " 		TotalizadorInicial2 as TotalizadorInicial, " & _
                           " 		TotalizadorFinal2   as TotalizadorFinal, " & _
                           "		Volumen2 as Volumen, " & _
                           " 		Monto2 as Monto " & _
                           "From TCortesTurnoDetalles Inner Join TProductos " & _
                           "	On	TCortesTurnoDetalles.Producto2 = TProductos.Producto " & _
                           " Where NumCorte = @NumCorte " & _
                           "   and Exists (Select 1 From TCortesTurno Where TCortesTurno.NumCorte = @NumCorte and TCortesTurno.NumEs = @NumEs) " & _
                           "                Union All " & _
                           "Select NumPosCarga, TProductos.Producto, TProductos.Descripcion as ProductoD, " & _
                           " 		TotalizadorInicial3 as TotalizadorInicial, " & _
                           " 		TotalizadorFinal3   as TotalizadorFinal, " & _
                           "		Volumen3 as Volumen, " & _
                           " 		Monto3 as Monto " & _
                           "From TCortesTurnoDetalles Inner Join TProductos " & _
                           "	On	TCortesTurnoDetalles.Producto3 = TProductos.Producto " & _
                           " Where NumCorte = @NumCorte " & _
                           "   and Exists (Select 1 From TCortesTurno Where TCortesTurno.NumCorte = @NumCorte and TCortesTurno.NumEs = @NumEs) " & _
                           "Order By NumPosCarga, TProductos.Producto"

            comando.CommandText = sSQL
            comando.Parameters.Clear()
            comando.Parameters.AddWithValue("@NumCorte", Request("NumCorte"))
            comando.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString)
            Lector = comando.ExecuteReader
            DatosPosCargas.DataSource = Lector
            DatosPosCargas.DataBind()
            Lector.Close()
        Catch
            If Lector IsNot Nothing Then Lector.Close()
            Puerto.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' This close runs only when every query succeeded; each Catch closes the connection itself
        ' before it redirects.
        Puerto.Close()

    End Sub
End Class
