<%@ Page Language="vb" AutoEventWireup="true" EnableSessionState="True" %>
<script runat="server">
    ' Inicio de sesion: manda usuario, clave y estacion con Bandera=1 a la pagina que lo pidio
    ' (Session("Action")), que valida al usuario; sin ella, a la pagina principal.
    Protected Accion As String

    Sub Page_Load()
        If Request("abandon") = "1" Then Session.Abandon()
        Accion = If(CStr(Session("Action")) > "", CStr(Session("Action")), "/garretec/index.aspx")
        If Request("session") = "1" Then LMensaje.Text = "Usuario o clave incorrectos, o la sesion termino: vuelva a entrar"
        If Request("mensaje") = "1" Then
            LMensaje.Text = Server.HtmlEncode(Session("mensaje1") & "") & "<br>" & Server.HtmlEncode(Session("mensaje2") & "") & "<br>" & Server.HtmlEncode(Session("mensaje3") & "")
        End If
    End Sub
</script>
<html>
<head><!-- #include file="comunes/title.asp" --></head>
<body>
<asp:Label id="LMensaje" runat="server" ForeColor="Red" Font-Names="Verdana" />
<form method="post" action="<%= Server.HtmlEncode(Accion) %>">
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
