Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Web.UI.WebControls

''' <summary>
''' A Web Forms page that lists the loading positions of one station and lets a user change the sale
''' mode of each position. Page_Load can log the user in from request fields, then checks the
''' session and a permission, and DoDataBind fills the DatosPosCarga grid for the station in
''' Session("NumEs"), marking one of four mode columns per row. A mode button first runs client
''' script that writes the chosen code into the hidden CTipoVenta field, and the postback reaches
''' DatosPosCarga_ItemCommand, which rechecks the position's state, updates TipoVenta, writes a log
''' row and rebinds the grid. Database failures redirect to the page in Application("PaginaError")
''' with the error text and the failing query.
''' </summary>
Public Class listar_modo_venta
    Inherits System.Web.UI.Page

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set on every load, before any redirect below, so the session always carries this target
        ' once the page is visited.
        Session("Action") = "/garretec/facturacion/selecciona_serie.aspx?algo=0"

        Dim ObtenerGarretec As AccesoGarretec
        Dim Acceso As AccesoGarretec

        ' With Bandera=1 the page doubles as a login target: nickname, password and station number
        ' come in the request and are turned into session values, so a later request without
        ' Bandera relies on those stored values.
        If Request("Bandera") = "1" Then
            ObtenerGarretec = New AccesoGarretec
            ObtenerGarretec.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), CInt(Request("NumEs")))
            Session("Usuario_GARRETEC") = ObtenerGarretec.NumUsuarioGARRETEC
            Session("SobreNombre") = ObtenerGarretec.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = CStr(Session("SobreNombre"))
        End If

        ' A missing or non-numeric user id means no valid login, so the browser is sent back to
        ' the main page with session=1.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = CStr(Session("SobreNombre"))

        Acceso = New AccesoGarretec
        ' Permiso returns three outcomes for the user and the code 73: 0 goes to the error page,
        ' -1 stores three message texts and goes to the main page with mensaje=1, and 1 lets the
        ' page continue.
        Select Case Acceso.Permiso(Application("Conexion"), CInt(Session("Usuario_GARRETEC")), 73)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Cambio de Modo de Venta"
                Session("mensaje3") = "Opcion: Cambio de Modo de Venta"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
                'proceso permitido
        End Select

        ' The grid is bound only on the first request; on postbacks its rows come back from view
        ' state, so button events still find their row, and ItemCommand and the refresh button
        ' rebind it themselves.
        If Not Page.IsPostBack Then
            DoDataBind()
        End If
    End Sub

    ''' <summary>
    ''' Opens one connection, reads the station, loads its positions into the grid, and then formats
    ''' each row by its state and sale mode; the connection is closed in the Finally at the end.
    ''' </summary>
    Protected Sub DoDataBind()
        Dim Consulta As String
        Dim Cadena As String = Application("Conexion")
        Dim Conexion As SqlConnection = Nothing
        Dim Comando As New SqlCommand
        Dim Adaptador As SqlDataAdapter
        ' Llenado del DataSet
        Dim DS As DataSet
        Dim DR As SqlDataReader = Nothing
        Dim NumEs As Integer

        Consulta = ""
        Try
            Conexion = New SqlConnection(Cadena)
            Conexion.Open()
            Comando.Connection = Conexion
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' The station number read here, not the raw session value, filters the positions query
        ' below, so a station that is not found stops the method at the error page before the grid
        ' is touched.
        Try
            Consulta = "Select NumEs, RazonSocial From TEstaciones Where NumEs = @NumEs"
            Comando.CommandText = Consulta
            Comando.Parameters.Add("@NumEs", SqlDbType.Int).Value = CInt(Session("NumEs"))
            DR = Comando.ExecuteReader
            ' Only the first row is used; NumEs is the key, so at most one row is expected.
            DR.Read()
            NumEs = DR("NumEs")
            LRazonSocialES.Text = DR("RazonSocial")
            DR.Close()
        Catch
            Conexion.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Consulta))
        End Try

        Try
            ' Positions with NumPosCarga 0 or below are left out, and rows come in ascending
            ' position order, so grid row i follows that order.
            Consulta = "Select NumPosCarga, Descripcion, TipoVenta, EstadoActual " & _
                      "From TPosCarga " & _
                      "Where NumPosCarga > 0  and NumEs = " + NumEs.ToString + " " & _
                      "Order by NumPosCarga"
            Adaptador = New SqlDataAdapter(Consulta, Conexion)
            DS = New DataSet()
            Adaptador.Fill(DS, "TPosCarga")

            DatosPosCarga.DataSource = DS.Tables("TPosCarga").DefaultView
            DatosPosCarga.DataBind()

            Dim i As Integer
            ' Grid cells are addressed by position: 0 is NumPosCarga, 1 Descripcion, 2 TipoVenta,
            ' 3 to 6 the mode columns for normal, auto jarreos, jarreos and consignación, and 7
            ' EstadoActual.
            For i = 0 To DatosPosCarga.Items.Count - 1
                ' State 7 marks a position that is dispensing: the row is grayed and labelled, and
                ' its mode buttons get no click script, so only the current mode is shown.
                If DatosPosCarga.Items(i).Cells(7).Text = "7" Then ' despachando
                    DatosPosCarga.Items(i).BackColor = Color.LightGray
                    DatosPosCarga.Items(i).Cells(1).Text = DatosPosCarga.Items(i).Cells(1).Text + " .:DESPACHANDO:."
                    ' The cell text is converted to a number for the comparison; the active mode's
                    ' column gets the ok image and a strong color, and the other three get fixed
                    ' muted colors. For example, TipoVenta 6 marks cell 5 in red, not cell 6.
                    Select Case DatosPosCarga.Items(i).Cells(2).Text
                        Case 1 'venta normal
                            DatosPosCarga.Items(i).Cells(3).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.Green
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.FromArgb(255, 239, 161)
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.FromArgb(243, 79, 113)
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.FromArgb(79, 79, 79)
                        Case 6 'jarreos
                            DatosPosCarga.Items(i).Cells(5).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.FromArgb(173, 197, 165)
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.FromArgb(255, 239, 161)
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.Red
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.FromArgb(79, 79, 79)
                        Case 7 'auto jarreos
                            DatosPosCarga.Items(i).Cells(4).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.FromArgb(173, 197, 165)
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.Yellow
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.FromArgb(243, 79, 113)
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.FromArgb(79, 79, 79)
                        Case 8 'consignaciones
                            DatosPosCarga.Items(i).Cells(6).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.FromArgb(173, 197, 165)
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.FromArgb(255, 239, 161)
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.FromArgb(243, 79, 113)
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.Black
                    End Select
                Else
                    ' Each button writes its mode code into the hidden CTipoVenta field before
                    ' posting back; ItemCommand reads that field, so the four codes here must
                    ' match the cases handled below and the TTipoVenta keys.
                    CType(DatosPosCarga.Items(i).FindControl("BtnNormal"), ImageButton).Attributes.Add("onclick", "document.forma.CTipoVenta.value = '1'")
                    CType(DatosPosCarga.Items(i).FindControl("BtnJarreos"), ImageButton).Attributes.Add("onclick", "document.forma.CTipoVenta.value = '6'")
                    CType(DatosPosCarga.Items(i).FindControl("BtnAutoJarreos"), ImageButton).Attributes.Add("onclick", "document.forma.CTipoVenta.value = '7'")
                    CType(DatosPosCarga.Items(i).FindControl("BtnConsignacion"), ImageButton).Attributes.Add("onclick", "document.forma.CTipoVenta.value = '8'")

                    Select Case DatosPosCarga.Items(i).Cells(2).Text
                        Case 1 'venta normal
                            ' The button for the mode already in effect is hidden, so only a
                            ' different mode can be chosen. A TipoVenta outside 1, 6, 7 and 8
                            ' leaves all four buttons visible and no column marked.
                            CType(DatosPosCarga.Items(i).FindControl("BtnNormal"), ImageButton).Visible = False
                            DatosPosCarga.Items(i).Cells(3).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.Green
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.FromArgb(255, 239, 161)
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.FromArgb(243, 79, 113)
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.FromArgb(79, 79, 79)
                        Case 6 'jarreos
                            CType(DatosPosCarga.Items(i).FindControl("BtnJarreos"), ImageButton).Visible = False
                            DatosPosCarga.Items(i).Cells(5).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.FromArgb(173, 197, 165)
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.FromArgb(255, 239, 161)
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.Red
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.FromArgb(79, 79, 79)
                        Case 7 'auto jarreos
                            CType(DatosPosCarga.Items(i).FindControl("BtnAutoJarreos"), ImageButton).Visible = False
                            DatosPosCarga.Items(i).Cells(4).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.FromArgb(173, 197, 165)
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.Yellow
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.FromArgb(243, 79, 113)
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.FromArgb(79, 79, 79)
                        Case 8 'consignaciones
                            CType(DatosPosCarga.Items(i).FindControl("BtnConsignacion"), ImageButton).Visible = False
                            DatosPosCarga.Items(i).Cells(6).Text = "<img src='/garretec/design/ok.gif'>"
                            DatosPosCarga.Items(i).Cells(3).BackColor = Color.FromArgb(173, 197, 165)
                            DatosPosCarga.Items(i).Cells(4).BackColor = Color.FromArgb(255, 239, 161)
                            DatosPosCarga.Items(i).Cells(5).BackColor = Color.FromArgb(243, 79, 113)
                            DatosPosCarga.Items(i).Cells(6).BackColor = Color.Black
                    End Select
                End If
            Next
        Catch
            ' The query text is passed along so the error page can show which statement failed.
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Consulta))
        Finally
            ' Runs on success and on failure of the grid step, so the connection opened at the
            ' start is closed here.
            Conexion.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Leaves without saving anything and returns to the main page.
    ''' </summary>
    Private Sub BtnCancela_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancela.Click
        Response.Redirect("/garretec/garretec.aspx")
    End Sub

    ''' <summary>
    ''' Rebinds so state changes made elsewhere, such as a position starting to dispense, show up.
    ''' </summary>
    Private Sub BtnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizar.Click
        DoDataBind()
    End Sub

    ''' <summary>
    ''' Handles a click on any mode button in a row; the new mode comes from CTipoVenta and the
    ''' position from the clicked row.
    ''' </summary>
    Private Sub DatosPosCarga_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosPosCarga.ItemCommand
        Dim Consulta As String
        Dim Cadena As String = Application("Conexion")
        Dim ConexionA As SqlConnection = Nothing
        Dim ComandoA As New SqlCommand
        Dim LeerA As SqlDataReader = Nothing
        ' Cell 0 holds NumPosCarga; its text is converted to an integer here.
        Dim iNumPosCarga As Integer = e.Item.Cells(0).Text
        Dim iEstadoActual As Integer

        Consulta = ""
        Try
            ConexionA = New SqlConnection(Cadena)
            ConexionA.Open()
            ComandoA.Connection = ConexionA
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
        End Try

        ' The state is read again from the database instead of from the grid, because the position
        ' may have started dispensing after the page was drawn.
        Try
            Consulta = "Select EstadoActual " & _
                       "From TPosCarga " & _
                       " Where NumPosCarga = " + iNumPosCarga.ToString & " and NumEs = @NumEs"
            ComandoA.CommandText = Consulta
            ' @NumEs stays in the command's parameter list and is reused by the update and the log
            ' insert below, which is why those statements add only @TipoVenta.
            ComandoA.Parameters.Add("@NumEs", SqlDbType.Int).Value = CInt(Session("NumEs"))
            LeerA = ComandoA.ExecuteReader
            LeerA.Read()
            iEstadoActual = LeerA("EstadoActual")
        Catch
            ConexionA.Close()
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Consulta))
        Finally
            ' The reader has to be closed before the same command runs the update on this
            ' connection.
            If Not LeerA Is Nothing Then LeerA.Close()
        End Try

        ' A dispensing position is never changed; the user gets a message and the grid is still
        ' rebound below.
        If iEstadoActual = 7 Then 'DESPACHANDO
            Mensaje.ShowMessage("El Estado Actual de la Posicion de Carga es DESPACHANDO, por tal motivo no puede ser modificado")
        Else
            Try
                Consulta = "Update TPosCarga " & _
                             "Set TipoVenta = @TipoVenta" & _
                             " Where NumPosCarga = " + iNumPosCarga.ToString & " and NumEs = @NumEs"
                ComandoA.CommandText = Consulta
                ' @TipoVenta is added once here and reused by the log statement, so the update
                ' must run before the log insert.
                ComandoA.Parameters.Add("@TipoVenta", SqlDbType.Int).Value = CTipoVenta.Value
                ComandoA.ExecuteNonQuery()
            Catch
                ConexionA.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Consulta))
            End Try

            Try
                ' The log text is 'Cambio Tipo Venta ' followed by the trimmed description of the
                ' new mode from TTipoVenta, stored with the user, station and position. If no
                ' TTipoVenta row matches, the concatenation yields NULL.
                Consulta = "Declare @Descripcion varchar(120) " & _
                           "Set @Descripcion = 'Cambio Tipo Venta ' + (Select LTrim(RTrim(Descripcion)) From TTipoVenta Where TipoVenta = @TipoVenta) " & _
                           "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumEs, NumPosCarga, Descripcion) Values (" & Session("Usuario_GARRETEC").ToString & ", @NumEs, " & iNumPosCarga.ToString & ", @Descripcion)"
                ComandoA.CommandText = Consulta
                ComandoA.ExecuteNonQuery()
            Catch
                ConexionA.Close()
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=&error=" + encripta.QuitarCambioDeLinea(Err.Description, Consulta))
            End Try
        End If

        ' Closed before the rebind, since DoDataBind opens its own connection.
        ConexionA.Close()

        ' Rebinding shows the new mode and moves the hidden button to the newly active column.
        DoDataBind()
    End Sub
End Class
