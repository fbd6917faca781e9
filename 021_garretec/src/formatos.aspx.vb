''' <summary>
''' Web Forms page that lists the invoice formats of the current station in a grid and lets the user
''' open, delete or add one. Page_Load can first sign the user in from request values, then requires
''' a numeric user id in session and permission 91 before binding the grid on the first load.
''' DoDataBind finds the station from the client host name and the session station number, then
''' fills the grid. Grid edit redirects to the format page, grid delete asks Mensaje for
''' confirmation, and Mensaje_YesChoosed deletes and logs before rebinding. The session keys
''' Usuario_GARRETEC, SobreNombre and NumEs carry the login across requests.
''' </summary>
Public Class formatos
    Inherits System.Web.UI.Page

#Region " Código generado por el Diseñador de Web Forms "

    Protected WithEvents Mensaje As Global.MsgBox.MsgBox
    Protected WithEvents Titulo As System.Web.UI.WebControls.Label
    Protected WithEvents LUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents LRazonSocialES As System.Web.UI.WebControls.Label
    Protected WithEvents BtnAlta As System.Web.UI.WebControls.Button
    Protected WithEvents BtnCerrar As System.Web.UI.WebControls.Button
    Protected WithEvents DatosFormatos As System.Web.UI.WebControls.DataGrid
    Protected WithEvents forma As System.Web.UI.HtmlControls.HtmlForm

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

        ' Set on every load, post-backs included, before any login or permission check.
        Session("Action") = "/garretec/facturacion/formatos.aspx?algo=0"
        Dim AGarretec As AccesoGarretec

        'ABC Primer INGRESO AL SISTEMA
        If Request("Bandera") = "1" Then

            ' Runs only when the request carries Bandera=1; nickname, password and station number
            ' come from the request, and the validation results fill the session keys read below.
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))

            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            LUsuario.Text = Session("SobreNombre")
        End If
        'FIN ABC Primer INGRESO AL SISTEMA

        'Permisos  de Accceso a Sistema
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            ' Any request without a numeric user id in session, such as one where nothing was
            ' stored, leaves for the main page.
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")
        AGarretec = New AccesoGarretec
        ' Code 91 is the permission checked for this page. A result of 0 sends the current
        ' Err.Description to the error page, -1 leaves three denial messages in session for the
        ' main page, and 1 or any other value lets the page continue.
        Select Case AGarretec.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 91)
            Case 0
                Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Formatos de Facturas"
                Session("mensaje3") = "Opcion: Configuracion de estacion"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
            Case 1
        End Select

        ' Only the first load binds here; the grid events rebind on their own.
        If Not Page.IsPostBack Then
            DoDataBind()

            If Request("MostrarFactura") = "1" Then
                ' Backslashes in the physical path of the preview file become forward slashes
                ' before it is passed to the viewer opened in a new window.
                Response.Write("<script>window.open('/garretec/SelvotoExe/wfm.dll/Archivo?archivo=" & Replace(Server.MapPath("/garretec/temporales/FacturaPrevia.txt"), "\", "/") & "','FacturaPrevia','resizable=no,width=1024,height=700,left=0,top=0');</script>")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the station's formats into DatosFormatos. Called from the first load, paging and after
    ''' a delete, so it always reads the current rows.
    ''' </summary>
    Protected Sub DoDataBind()

        'Declaracio de Variables
        Dim Cnn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim SDA As SqlClient.SqlDataAdapter
        Dim DS As DataSet
        Dim I As Integer
        Dim NumEs As Integer
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim strSQL As String
        Dim CnnStr As String = Application("Conexion")
        strSQL = ""


        'Abre Conexión
        Try
            Cnn = New SqlClient.SqlConnection(CnnStr)
            Cnn.Open()
            Cmd.Connection = Cnn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        'Consulta Principal
        Try
            strSQL = "Select NumEs, RazonSocial From TEstaciones Where NumEs = (Select NumEs From TEstacionesTrabajo Where NombreMaquina = @NombreMaquina and NumEs = @NumEs)"
            ' The subquery matches the workstation on both the client host name and the session
            ' station number, so an unregistered machine or a mismatched station yields no row.
            Cmd.Parameters.AddWithValue("@NombreMaquina", Request.ServerVariables("REMOTE_HOST"))
            Cmd.Parameters.AddWithValue("@NumEs", Session("NumEs").ToString())
            Cmd.CommandText = strSQL
            Dr = Cmd.ExecuteReader()
            ' With no row, Read returns False and reading the field throws, which the Catch turns
            ' into a redirect to workstation registration.
            Dr.Read()
            NumEs = CType(Dr("NumEs"), Integer)
            LRazonSocialES.Text = CType(Dr("RazonSocial"), String)
            Dr.Close()


        Catch
            Response.Redirect("/garretec/gasolinera/estacionestrabajo/alta_estacion_trabajo.aspx")
        End Try

        Try
            ' UsaSerie counts the series rows that reference each format. The condition
            ' NumFormatoFactura > 0 keeps formats with ids of zero or below out of the list.
            strSQL = "Select *, UsaSerie = (Select Count(*) From TSeriesFact Where NumFormatoFactura = TTFormatoFactura.NumFormatoFactura) From TTFormatoFactura Where NumEs = " & NumEs.ToString() & " and NumFormatoFactura > 0 Order by Descripcion"
            SDA = New SqlClient.SqlDataAdapter(strSQL, Cnn)
            DS = New DataSet
            SDA.Fill(DS, "TTFormatosFactura")

            DatosFormatos.DataSource = DS.Tables("TTFormatosFactura").DefaultView
            DatosFormatos.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-2&err=-1&error=" + QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            ' Finally closes the connection even when the fill fails.
            Cnn.Close()
        End Try

        ' Each row whose cell 5, read as an integer, is above zero has cell 4 disabled.
        For I = 0 To DatosFormatos.Items.Count - 1
            If CType(DatosFormatos.Items(I).Cells(5).Text, Integer) > 0 Then
                DatosFormatos.Items(I).Cells(4).Enabled = False
            End If
        Next I

    End Sub

    Private Sub DatosFormatos_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DatosFormatos.PageIndexChanged
        ' The new page index must be set before rebinding, or the grid would show the old page
        ' again.
        DatosFormatos.CurrentPageIndex = e.NewPageIndex
        DoDataBind()
    End Sub

    Private Sub DatosFormatos_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosFormatos.EditCommand
        ' Compares text, not numbers: "12" > "0" is True because '1' sorts after '0', while an
        ' empty cell fails and nothing happens.
        If e.Item.Cells(0).Text > "0" Then
            Response.Redirect("/garretec/facturacion/formato_factura.aspx?NumFormatoFactura=" & e.Item.Cells(0).Text)
        End If
    End Sub

    Private Sub DatosFormatos_DeleteCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DatosFormatos.DeleteCommand
        If e.Item.Cells(0).Text > "0" Then
            ' The format id in cell 0 goes as the confirmation key and returns as Key in
            ' Mensaje_YesChoosed.
            Mensaje.ShowConfirmation("¿Estas Seguro de Eliminar Este Formato de Factura: " & e.Item.Cells(2).Text & "?", e.Item.Cells(0).Text, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Runs once the user confirms. It uses one command object for three statements, so the
    ''' parameter added below serves all of them.
    ''' </summary>
    Private Sub Mensaje_YesChoosed(ByVal sender As Object, ByVal Key As String) Handles Mensaje.YesChoosed
        'Declaracio de Variables
        Dim Cnn As SqlClient.SqlConnection = Nothing
        Dim Cmd As New SqlClient.SqlCommand
        Dim CnnStr As String = Application("Conexion")
        Dim strSQL As String
        strSQL = ""
        'Abre Conexión
        Try
            Cnn = New SqlClient.SqlConnection(CnnStr)
            Cnn.Open()
            Cmd.Connection = Cnn
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=0&ref=Base Datos: " + Application("BD") + ", Servidor: " + Application("Servidor") + "&error=" + QuitarCambioDeLinea(Err.Description, ""))
        End Try
        'Consulta Principal
        Try
            'Eliminando Campos Lista de TPosFactura
            strSQL = "Delete TPosFactura Where NumFormatoFactura = @NumFormatoFactura"
            ' Added once and reused by the later delete and the audit insert, which only change
            ' CommandText.
            Cmd.Parameters.AddWithValue("@NumFormatoFactura", Key)
            Cmd.CommandText = strSQL
            ' The format's TPosFactura rows are removed before the TTFormatoFactura row they
            ' belong to.
            Cmd.ExecuteNonQuery()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=116&error=" + QuitarCambioDeLinea(Err.Description, strSQL))
        End Try
        Try
            'Eliminando Campos Fijos de Formato en TTFormatoFactura
            strSQL = "Delete TTFormatoFactura Where NumFormatoFactura = @NumFormatoFactura"
            Cmd.CommandText = strSQL
            Cmd.ExecuteNonQuery()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=116&error=" + QuitarCambioDeLinea(Err.Description, strSQL))
        End Try

        Try
            ' Records the session user and the deleted format id in the audit table.
            strSQL = "Insert Into TBitacoraGarretec (NumUsuarioGarretec, NumFormatoFactura, Descripcion) Values (" & Session("Usuario_GARRETEC").ToString() & ",@NumFormatoFactura,'Eliminacion de Formato de Factura')"
            Cmd.CommandText = strSQL
            Cmd.ExecuteNonQuery()
        Catch
            Response.Redirect(Application("PaginaError") + "?back=-1&err=-1&ref=Eliminacion de Formato de Factura&error=" + QuitarCambioDeLinea(Err.Description, strSQL))
        Finally
            Cnn.Close()
        End Try

        ' Rebinding removes the deleted format from the grid without a new request.
        DoDataBind()

    End Sub

    Private Sub BtnAlta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAlta.Click

        ' Adding a new format is handled on its own page.
        Response.Redirect("/garretec/facturacion/alta_formato.aspx")
    End Sub

    Private Sub BtnCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCerrar.Click
        ' Leaves for the main page without saving anything.
        Response.Redirect("/garretec/garretec.aspx")
    End Sub

End Class
