<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_modo_venta" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<input id="CTipoVenta" type="hidden" name="CTipoVenta" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Cambio de Modo de Venta</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label>&nbsp;&nbsp;
						Estacion: <asp:label id="LRazonSocialES" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td align="middle"><asp:button id="BtnActualizar" runat="server" Text="Actualizar"></asp:button>&nbsp;
						<asp:button id="BtnCancela" runat="server" Text="Regresar"></asp:button></td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosPosCarga" runat="server" AutoGenerateColumns="False" Width="95%" Font-Names="Verdana"
							Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<ItemStyle HorizontalAlign="Center"></ItemStyle>
							<Columns>
								<asp:BoundColumn DataField="NumPosCarga" HeaderText="Pos"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="TipoVenta" HeaderText="Tipo Venta"></asp:BoundColumn>
								<asp:TemplateColumn HeaderText="Normal">
									<ItemTemplate><asp:ImageButton id="BtnNormal" runat="server" CommandName="Normal" ImageUrl="/garretec/design/normal.gif" AlternateText="Normal"></asp:ImageButton></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Auto Jarreos">
									<ItemTemplate><asp:ImageButton id="BtnAutoJarreos" runat="server" CommandName="AutoJarreos" ImageUrl="/garretec/design/autojarreos.gif" AlternateText="Auto Jarreos"></asp:ImageButton></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Jarreos">
									<ItemTemplate><asp:ImageButton id="BtnJarreos" runat="server" CommandName="Jarreos" ImageUrl="/garretec/design/jarreos.gif" AlternateText="Jarreos"></asp:ImageButton></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Consignacion">
									<ItemTemplate><asp:ImageButton id="BtnConsignacion" runat="server" CommandName="Consignacion" ImageUrl="/garretec/design/consignacion.gif" AlternateText="Consignacion"></asp:ImageButton></ItemTemplate>
								</asp:TemplateColumn>
								<asp:BoundColumn DataField="EstadoActual" HeaderText="Estado"></asp:BoundColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
