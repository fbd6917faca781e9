<%@ Page Language="vb" AutoEventWireup="false" Inherits="reportes_reportespersonalizados_sincronziar_reportes_bd" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="Form1" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:textbox id="CNumEs" runat="server" Visible="False" Columns="1"></asp:textbox>
			<asp:textbox id="CNumUsuario" runat="server" Visible="False" Columns="1"></asp:textbox>
			<asp:textbox id="CFormato" runat="server" Visible="False" Columns="1"></asp:textbox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Sincronizar Reportes Personalizados</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label>&nbsp;&nbsp;
						Estacion: <asp:label id="LRazonSocialES" runat="server" CssClass="Labels"></asp:label>&nbsp;&nbsp;
						Base de Datos: <asp:label id="LBD" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td align="middle"><asp:button id="BtnSincronizar" runat="server" Text="Sincronizar"></asp:button>&nbsp;
						<asp:button id="BtnCerrar" runat="server" Text="Cerrar"></asp:button></td>
				</tr>
				<tr>
					<td align="middle"><asp:label id="LInfo" runat="server" CssClass="Labels" ForeColor="Red"></asp:label></td>
				</tr>
				<tr>
					<td align="middle">Reportes de la base de datos central
						<asp:datagrid id="Datoscoves" runat="server" AutoGenerateColumns="False" Width="95%" Font-Names="Verdana"
							Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="Procedimiento" HeaderText="Procedimiento"></asp:BoundColumn>
								<asp:BoundColumn DataField="Detallado" HeaderText="Detallado"></asp:BoundColumn>
								<asp:BoundColumn DataField="TipoReporte" HeaderText="Tipo"></asp:BoundColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
				<tr>
					<td align="middle">Reportes de la base de datos de la estacion
						<asp:datagrid id="DatosXXX" runat="server" AutoGenerateColumns="False" Width="95%" Font-Names="Verdana"
							Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="Procedimiento" HeaderText="Procedimiento"></asp:BoundColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
