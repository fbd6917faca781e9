<%@ Page Language="C#" AutoEventWireup="false" Inherits="garretec.factura_mensual" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Reporte para Factura Mensual</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Periodo</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">Producto: <asp:DropDownList id="CProducto" runat="server" DataTextField="Descripcion" DataValueField="Producto"></asp:DropDownList>
									Del <asp:TextBox id="CFechaInicial" runat="server" Columns="10"></asp:TextBox>
									<asp:TextBox id="CHoraInicial" runat="server" Columns="4" MaxLength="4"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:CompareValidator id="REFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="Fecha" Type="Date" Operator="DataTypeCheck"></asp:CompareValidator>
									<asp:RequiredFieldValidator id="VHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RegularExpressionValidator id="REHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="hhmm" ValidationExpression="\d{3,4}"></asp:RegularExpressionValidator>
									al <asp:TextBox id="CFechaFinal" runat="server" Columns="10"></asp:TextBox>
									<asp:TextBox id="CHoraFinal" runat="server" Columns="4" MaxLength="4"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:CompareValidator id="REFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="Fecha" Type="Date" Operator="DataTypeCheck"></asp:CompareValidator>
									<asp:RequiredFieldValidator id="VHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RegularExpressionValidator id="REHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="hhmm" ValidationExpression="\d{3,4}"></asp:RegularExpressionValidator>
									<asp:Button id="BtnBuscarMovimientos" runat="server" Text="Buscar"></asp:Button></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td>
						<table class="TablaAncha" align="center">
							<tr><td>Ventas Totales</td><td align="right"><asp:Label id="LVentasTotal" runat="server"></asp:Label></td></tr>
							<tr><td>Ventas de Contado</td><td align="right"><asp:Label id="LVentasContado" runat="server"></asp:Label></td></tr>
							<tr><td>Ventas Manuales de Contado</td><td align="right"><asp:Label id="LManualContado" runat="server"></asp:Label></td></tr>
							<tr><td>Total de Contado</td><td align="right"><asp:Label id="LVentasContadoTotal" runat="server"></asp:Label></td></tr>
							<tr><td>Facturado de Contado</td><td align="right"><asp:Label id="LFacturadoContado" runat="server"></asp:Label></td></tr>
							<tr><td>Contado (referencia)</td><td align="right"><asp:Label id="LVentasContado2" runat="server"></asp:Label></td></tr>
							<tr><td>Jarreo</td><td align="right"><asp:Label id="LVentasJarreo" runat="server"></asp:Label></td></tr>
							<tr><td>Autojarreo</td><td align="right"><asp:Label id="LVentasAutoJarreo" runat="server"></asp:Label></td></tr>
							<tr><td>Consignacion</td><td align="right"><asp:Label id="LVentasConsignacion" runat="server"></asp:Label></td></tr>
							<tr><td>Total por Tipo de Venta</td><td align="right"><asp:Label id="LVentasTipoVenta" runat="server"></asp:Label></td></tr>
							<tr><td>Total Facturado</td><td align="right"><asp:Label id="LFacturadoTotal" runat="server"></asp:Label></td></tr>
							<tr><td><b>Sugerido a Facturar</b></td><td align="right"><b><asp:Label id="LSugerido" runat="server"></asp:Label></b></td></tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
