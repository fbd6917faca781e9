<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_estaciones_trabajo" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:TextBox id="CNumEstacionTrabajo" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CDescripcion" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Estaciones de Trabajo</asp:label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%"></td>
								<td width="20%"><asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td colSpan="2" align="middle">
									<asp:datagrid id="DatosEstaciones" runat="server" AutoGenerateColumns="False" Width="95%" Font-Names="Verdana" Font-Size="XSmall"
										CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
										<AlternatingItemStyle BackColor="#CCCCCC"></AlternatingItemStyle>
										<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#006600"></HeaderStyle>
										<Columns>
											<asp:BoundColumn DataField="NumEstacionTrabajo" HeaderText="Numero"></asp:BoundColumn>
											<asp:BoundColumn DataField="NumEs" HeaderText="Estacion"></asp:BoundColumn>
											<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
											<asp:BoundColumn DataField="NombreMaquina" HeaderText="Nombre Maquina"></asp:BoundColumn>
											<asp:ButtonColumn Text="Modificar" CommandName="Edit"></asp:ButtonColumn>
											<asp:ButtonColumn Text="Eliminar" CommandName="Delete"></asp:ButtonColumn>
										</Columns>
									</asp:datagrid>
								</td>
							</tr>
							<tr>
								<td colSpan="2" align="middle"><asp:button id="BtnAlta" runat="server" Text="Nueva Estacion de Trabajo"></asp:button></td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
