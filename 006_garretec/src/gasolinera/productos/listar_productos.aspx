<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_productos" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Productos</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosProductos" runat="server" AutoGenerateColumns="False" Width="95%" Font-Names="Verdana"
							Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<ItemStyle HorizontalAlign="Center"></ItemStyle>
							<Columns>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Codigo" HeaderText="Codigo"></asp:BoundColumn>
								<asp:HyperLinkColumn DataTextField="Descripcion" HeaderText="Descripcion" DataNavigateUrlField="Producto"
									DataNavigateUrlFormatString="/garretec/gasolinera/productos/manejo_productos.aspx?Producto={0}"></asp:HyperLinkColumn>
								<asp:BoundColumn DataField="Precio" HeaderText="Precio" DataFormatString="{0:c}"></asp:BoundColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
