<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.formatos" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<style>.oculto { display: none; }</style>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Formatos de Factura</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Estacion: <asp:Label id="LRazonSocialES" runat="server"></asp:Label></td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosFormatos" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="NumFormatoFactura" HeaderText="Num"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumArtFact" HeaderText="Articulos"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Formato"></asp:BoundColumn>
								<asp:EditCommandColumn EditText="Modificar"></asp:EditCommandColumn>
								<asp:ButtonColumn Text="Eliminar" CommandName="Delete"></asp:ButtonColumn>
								<asp:BoundColumn DataField="UsaSerie" HeaderText="Series"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
				<tr>
					<td align="middle"><asp:Button id="BtnAlta" runat="server" Text="Nuevo Formato"></asp:Button>&nbsp;<asp:Button id="BtnCerrar" runat="server" Text="Cerrar"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
