<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.estado_dispensarios" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle" colSpan="5"><asp:label id="Titulo" runat="server">Estado de Dispensarios</asp:label></td>
				</tr>
				<tr>
					<td align="middle" colSpan="5"><asp:button id="BtnActualizar" runat="server" Text="Actualizar"></asp:button></td>
				</tr>
				<tr>
					<td vAlign="top"><asp:label id="Dispensarios1" runat="server"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios2" runat="server"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios3" runat="server"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios4" runat="server"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios5" runat="server"></asp:label></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
