<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_dispensarios" %>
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
			<asp:TextBox id="CNumDispensario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CDescripcion" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Dispensarios</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosDispensario" runat="server" AutoGenerateColumns="False" Width="95%"
							Font-Names="Verdana" Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<ItemStyle HorizontalAlign="Center"></ItemStyle>
							<Columns>
								<asp:BoundColumn DataField="NumDispensario" HeaderText="Dispensario"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumEs" HeaderText="Num Es."></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="DireccionIP" HeaderText="Direccion IP"></asp:BoundColumn>
								<asp:BoundColumn DataField="Mac" HeaderText="MAC"></asp:BoundColumn>
								<asp:BoundColumn DataField="VersionDISP" HeaderText="Version Disp"></asp:BoundColumn>
								<asp:BoundColumn DataField="VersionCodi" HeaderText="Version Codi"></asp:BoundColumn>
								<asp:BoundColumn DataField="TipoDisp" HeaderText="Tipo"></asp:BoundColumn>
								<asp:BoundColumn DataField="Impresoras" HeaderText="Impresoras"></asp:BoundColumn>
								<asp:ButtonColumn Text="Eliminar" ButtonType="PushButton" CommandName="Delete"></asp:ButtonColumn>
								<asp:ButtonColumn Text="Editar" ButtonType="PushButton" CommandName="Edit"></asp:ButtonColumn>
								<asp:BoundColumn DataField="PosCargas" HeaderText="Pos. Carga"></asp:BoundColumn>
								<asp:ButtonColumn Text="Generar Archivos" ButtonType="PushButton" CommandName="Cancel"></asp:ButtonColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
				<tr>
					<td align="middle"><asp:button id="BtnAlta" runat="server" Text="Agregar Dispensario"></asp:button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
