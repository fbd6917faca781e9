Imports System.Data.SqlClient

' Productos (TProductos), cada uno con su liga a manejo_productos, que regresa aqui.
Partial Public Class listar_productos
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Records this page's address in Session("Action") on every request, before the access
        ' checks run, so it is set even when the user is later redirected away.
        Session("Action") = "/garretec/gasolinera/productos/listar_productos.aspx?algo=0"

        ' When Bandera is 1 the request carries a login (CSobreNombre, CClave, NumEs). The session
        ' user number and nickname come from AccesoGarretec, while NumEs is copied from the
        ' request as given.
        If Request("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
        End If

        ' Without a numeric user number in the session, whether from no login or from a validation
        ' that did not yield one, the user goes to the main page with session=1.
        If Not IsNumeric(Session("Usuario_GARRETEC")) Then
            Response.Redirect("/garretec/garretec.aspx?session=1")
        End If
        LUsuario.Text = Session("SobreNombre")
        Dim AccesoBD As New AccesoGarretec
        ' Permiso for option 69: 0 goes to the error page with err=0, which error.aspx shows as a
        ' failed database connection; -1 fills the three session messages and returns to the main
        ' page; any other value lets the page continue.
        Select Case AccesoBD.Permiso(Application("Conexion"), Session("Usuario_GARRETEC"), 69)
            Case 0
                Response.Redirect(Application("PaginaError") & "?back=-1&err=0&ref=Base Datos: " & Application("BD") & ", Servidor: " & Application("Servidor") & "&error=" & QuitarCambioDeLinea(Err.Description, ""))
            Case -1
                Session("mensaje1") = "Usuario no tiene Privilegios"
                Session("mensaje2") = "Privilegio Denegado: Manejo de Productos"
                Session("mensaje3") = "Opcion: Manejo de Productos"
                Response.Redirect("/garretec/garretec.aspx?mensaje=1")
        End Select

        ' Lists every product ordered by Producto. Any failure while filling or binding goes to
        ' the error page with err=-1, and the command text is handed to QuitarCambioDeLinea along
        ' with the error description.
        Dim Comando As String = "Select Producto, Codigo, Descripcion, Precio From TProductos Order By Producto"
        Try
            Dim Tabla As New DataTable
            Dim Adaptador As New SqlDataAdapter(Comando, CStr(Application("Conexion")))
            Adaptador.Fill(Tabla)
            DatosProductos.DataSource = Tabla
            DatosProductos.DataBind()
        Catch
            Response.Redirect(Application("PaginaError") & "?back=-1&err=-1&error=" & QuitarCambioDeLinea(Err.Description, Comando))
        End Try
    End Sub
End Class
