<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.selecciona_serie" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<style>.oculto { display: none; }</style>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Seleccione la Serie de Facturas</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Estacion: <asp:Label id="CRazonSocialES" runat="server"></asp:Label></td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosSeries" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="NumSerie" HeaderText="Num"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Serie"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumFacturaSerie" HeaderText="Siguiente Folio"></asp:BoundColumn>
								<asp:BoundColumn DataField="FormatoFactura" HeaderText="Formato"></asp:BoundColumn>
								<asp:EditCommandColumn EditText="Seleccionar"></asp:EditCommandColumn>
								<asp:BoundColumn DataField="NumArtFact" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
				<tr>
					<td align="middle"><asp:Button id="BtnCerrar" runat="server" Text="Cerrar"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
