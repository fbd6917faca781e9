<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_tanques" %>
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
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Tanques</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosTanques" runat="server" AutoGenerateColumns="False" AllowPaging="True" Width="95%"
							Font-Names="Verdana" Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<ItemStyle HorizontalAlign="Center"></ItemStyle>
							<Columns>
								<asp:BoundColumn DataField="NumTanque" HeaderText="Tanque"></asp:BoundColumn>
								<asp:BoundColumn DataField="EstadoTanque" HeaderText="Estado"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumEs" HeaderText="Num Es."></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="Capacidad" HeaderText="Capacidad" DataFormatString="{0:n}"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumTanqueVeederRoot" HeaderText="Tanque Consola"></asp:BoundColumn>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto"></asp:BoundColumn>
								<asp:ButtonColumn Text="Editar" ButtonType="PushButton" CommandName="Edit"></asp:ButtonColumn>
								<asp:ButtonColumn Text="Generar Archivo" ButtonType="PushButton" CommandName="Delete"></asp:ButtonColumn>
							</Columns>
							<PagerStyle Mode="NumericPages"></PagerStyle>
						</asp:datagrid></td>
				</tr>
				<tr>
					<td align="middle"><asp:button id="BtnAgregarTanque" runat="server" Text="Agregar Tanque"></asp:button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
