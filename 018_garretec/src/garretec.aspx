<%@ Page Language="vb" AutoEventWireup="true" EnableSessionState="True" %>
<%@ Import Namespace="garretec" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<script runat="server">
    ' Inicio de sesion: valida usuario, clave y estacion (Bandera=1) como lo hacen las paginas y
    ' sigue a la pagina que lo pidio (Session("Action")) o a la pagina principal.
    Sub Page_Load()
        If Request("abandon") = "1" Then Session.Abandon()
        If Request("Bandera") = "1" Then
            Dim Acceso As New AccesoGarretec
            If IsNumeric(Request("NumEs")) Then Acceso.ValidarUsuarioGARRETEC(Application("Conexion"), Request("CSobreNombre"), Request("CClave"), Request("NumEs"))
            Session("Usuario_GARRETEC") = Acceso.NumUsuarioGARRETEC
            Session("SobreNombre") = Acceso.SobreNombre
            Session("NumEs") = Request("NumEs")
            If IsNumeric(Session("Usuario_GARRETEC")) Then Response.Redirect(If(CStr(Session("Action")) > "", CStr(Session("Action")), "/garretec/index.aspx"))
        End If
        If Request("session") = "1" OrElse Request("Bandera") = "1" Then LMensaje.Text = "Usuario o clave incorrectos, o la sesion termino: vuelva a entrar"
        If Request("mensaje") = "1" Then
            LMensaje.Text = Server.HtmlEncode(Session("mensaje1") & "") & "<br>" & Server.HtmlEncode(Session("mensaje2") & "") & "<br>" & Server.HtmlEncode(Session("mensaje3") & "")
        End If
    End Sub
</script>
<html>
<head><!-- #include file="comunes/title.asp" --></head>
<body>
<asp:Label id="LMensaje" runat="server" ForeColor="Red" Font-Names="Verdana" />
<form method="post" action="/garretec/garretec.aspx">
<input type="hidden" name="Bandera" value="1">
<table>
<tr><td>Usuario</td><td><input type="text" name="CSobreNombre"></td></tr>
<tr><td>Clave</td><td><input type="password" name="CClave"></td></tr>
<tr><td>Estacion</td><td><input type="text" name="NumEs" value="1"></td></tr>
<tr><td></td><td><input type="submit" value="Entrar"></td></tr>
</table>
</form>
</body>
</html>
