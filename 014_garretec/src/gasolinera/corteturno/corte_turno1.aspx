<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.corte_turno1" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Corte de Turno</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td>Posiciones de Carga: <asp:checkboxlist id="CPosCargas" runat="server" DataTextField="Descripcion" DataValueField="NumPosCarga"
							RepeatColumns="4"></asp:checkboxlist></td>
				</tr>
				<tr>
					<td align="middle">Corte hasta la Fecha: <asp:textbox id="CFecha" runat="server" Width="100px"></asp:textbox>&nbsp;
						Hora: <asp:textbox id="CHora" runat="server" Width="60px"></asp:textbox></td>
				</tr>
				<tr>
					<td align="middle"><asp:button id="BtnSiguiente" runat="server" Text="Siguiente"></asp:button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
