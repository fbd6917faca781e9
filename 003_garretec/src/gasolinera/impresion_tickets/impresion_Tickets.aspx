<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.impresion_tickets" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<script type="text/javascript">
		function submitboton(boton)
		{
			document.getElementById(boton).click();
		}
		</script>
	</HEAD>
	<body>
		<form id="forma" name="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<input id="CEstado" type="hidden" name="CEstado" runat="server">
			<input id="CNumPosCarga" type="hidden" name="CNumPosCarga" runat="server">
			<input id="CEstaciones" type="hidden" name="CEstaciones" runat="server">
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumCentro" runat="server" Visible="False"></asp:TextBox>
			<div style="display:none"><asp:button id="BtnImprimir" runat="server" Text="Imprimir"></asp:button></div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle" colSpan="5"><asp:label id="Titulo" runat="server">Impresion de Tickets</asp:label></td>
				</tr>
				<tr>
					<td colSpan="5">
						<asp:RadioButtonList id="RadioNumeroMovimiento" runat="server" RepeatDirection="Horizontal" CssClass="Labels">
							<asp:ListItem Value="1" Selected="True">Ultima Venta</asp:ListItem>
							<asp:ListItem Value="2">Penultima Venta</asp:ListItem>
							<asp:ListItem Value="3">Antepenultima Venta</asp:ListItem>
						</asp:RadioButtonList>
						<input id="ChkMismaImpresora" type="checkbox" name="ChkMismaImpresora" runat="server" checked>Imprimir en la misma impresora de la Venta
						<asp:RadioButtonList id="CImpresora" runat="server" RepeatDirection="Horizontal" CssClass="Labels"></asp:RadioButtonList>
						<asp:button id="BtnActualizar" runat="server" Text="Actualizar"></asp:button>
					</td>
				</tr>
				<tr>
					<td vAlign="top"><asp:label id="Dispensarios1" runat="server" EnableViewState="False"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios2" runat="server" EnableViewState="False"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios3" runat="server" EnableViewState="False"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios4" runat="server" EnableViewState="False"></asp:label></td>
					<td vAlign="top"><asp:label id="Dispensarios5" runat="server" EnableViewState="False"></asp:label></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
