' Lists tanks in a paged grid after setting up the session user and checking a permission.
' Page_Load can sign the user in from request values, redirects when the session has no numeric
' user id, and checks permission 91. On first load it builds the query, stores it in
' Session("Sql") and calls DoDataBind, which fills the grid and highlights some rows. Paging
' re-runs the stored query through DoDataBind. The grid's Edit command opens a tank page, and its
' Delete command calls corre_garretec.GenerarArchivoTanques for that row.
Imports System.Drawing

Partial Public Class listar_tanques
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    'El Diseñador de Web Forms requiere esta llamada.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: el Diseñador de Web Forms requiere esta llamada de método
        'No la modifique con el editor de código.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Set on every request, before any user or permission check runs.
        Session("Action") = "/garretec/tanques/admintanques/listar_tanques.aspx?algo=0"
        ' Sign-in path: the nickname, key and station number all come from the request, and NumEs
        ' is kept in session exactly as it was sent.
        If Request("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), _
                                        Request("CSobreNombre"), _
                                        Request("CClave"), _
                                        Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If

        ' This runs whether or not the sign-in branch ran, so a missing or non-numeric user id
        ' ends the request here with a redirect.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If

        LUsuario.Text = Session("SobreNombre")

        Dim oPerm As New AccesoGarretec
        ' A result of 0 goes to the error page with the database and server names and
        ' Err.Description, -1 goes to the main page with three messages left in session, and 1
        ' continues; any other value also continues because there is no Case Else.
        Select Case oPerm.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
            Case 0
                Response.Redirect(Application("PaginaError") + _
                      "?back=-1&err=0&ref=Base Datos: " + Application("BD") + _
                      ", Servidor: " + Application("Servidor") + "&error=" + _
                      encripta.QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Tanques"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        ' Postbacks skip the query build, so paging relies on the copy kept in Session("Sql").
        If Not Page.IsPostBack Then
            Dim sSql As String = ""
            Try
                sSql = "Select NumTanque, EstadoTanque, NumEs, Descripcion, Capacidad, NumTanqueVeederRoot, " & _
                        "Producto=(Select Descripcion From TProductos Where Producto = TTanques.Producto) " & _
                        "From TTanques Where NumTanque > 0 " & _
                        "Order By NumEs, NumTanque"

                Session("Sql") = sSql
                Me.DoDataBind(sSql)
            Catch
            End Try

        End If
    End Sub

    Protected Sub DoDataBind(ByVal Sql As String)
        ' Starts as Nothing because it is only assigned inside the Try that opens it; if Open
        ' fails, the redirect ends the request before later use.
        Dim dbTM1 As SqlClient.SqlConnection = Nothing
        Dim StrConexion As String = Application("Conexion")
        Try
            dbTM1 = New SqlClient.SqlConnection(StrConexion)
            dbTM1.Open()
        Catch
            Response.Redirect(Application("PaginaError") + _
                  "?back=-1&err=0&ref=Base Datos: " + Application("BD") + _
                  ", Servidor: " + Application("Servidor") + "&error=" + _
                  encripta.QuitarCambioDeLinea(Err.Description, ""))

        End Try

        Try
            Dim mdaTanques As New SqlClient.SqlDataAdapter(Sql, dbTM1)
            Dim msTanques As New DataSet
            ' The table is named "TTanques", and the next line reads it back by that name.
            mdaTanques.Fill(msTanques, "TTanques")

            DatosTanques.DataSource = msTanques.Tables("TTanques").DefaultView
            DatosTanques.DataBind()
        Catch
            dbTM1.Close()
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        End Try

        Try
            Dim i As Integer
            ' Only the items on the current grid page are checked; a second-cell text of "0" turns
            ' that row red with white text.
            For i = 0 To DatosTanques.Items.Count - 1
                If DatosTanques.Items(i).Cells(1).Text = "0" Then
                    DatosTanques.Items(i).BackColor = Color.Red
                    DatosTanques.Items(i).ForeColor = Color.White
                End If
            Next

        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, Sql))
        Finally
            ' Closes the connection on every path out of the highlighting step, including after a
            ' redirect.
            dbTM1.Close()
        End Try


    End Sub

    Private Sub DatosTanques_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosTanques.PageIndexChanged
        ' The new page index is set first, so the rebind from the stored query shows the requested
        ' page.
        DatosTanques.CurrentPageIndex = e.NewPageIndex
        Me.DoDataBind(Session("Sql"))
    End Sub

    Private Sub DatosTanques_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosTanques.EditCommand
        ' Compared as strings, so a cell of "0" is skipped while, for example, "3" passes.
        If e.Item.Cells(0).Text > "0" Then
            ' Cell 0 supplies NumTanque and cell 2 supplies NumEs for the target page.
            Response.Redirect("/garretec/tanques/admintanques/tanque.aspx?NumTanque=" + e.Item.Cells(0).Text + "&NumEs=" & e.Item.Cells(2).Text)
        End If

    End Sub


    Private Sub BtnAgregarTanque_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAgregarTanque.Click
        Response.Redirect("/garretec/tanques/admintanques/tanque_nuevo.aspx")
    End Sub

    Private Sub DatosTanques_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosTanques.DeleteCommand
        If e.Item.Cells(0).Text > "0" Then
            Try
                ' Receives the row's tank and station texts, the configured folder, the connection
                ' string and the Server object.
                corre_garretec.GenerarArchivoTanques(e.Item.Cells(0).Text, _
                                Application("FolderArchivosGARRETEC"), _
                                Application("Conexion"), _
                                e.Item.Cells(2).Text, _
                                Server)
                ' Shown only if generation returned without throwing; on failure the Catch
                ' redirects instead.
                Me.Mensaje.ShowMessage("Archivo Generado")
            Catch
                Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&error=" + encripta.QuitarCambioDeLinea(Err.Description, ""))
            End Try
        End If

    End Sub
End Class
