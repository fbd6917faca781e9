<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reimpresion" %>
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
			<asp:Label id="lblEjecutar" runat="server"></asp:Label>
			<div class="oculto"><asp:TextBox id="CIVA" runat="server"></asp:TextBox><asp:TextBox id="CNumEs" runat="server"></asp:TextBox><asp:TextBox id="CNumFactura" runat="server"></asp:TextBox><asp:TextBox id="CNumSerie" runat="server"></asp:TextBox><asp:TextBox id="CDescripcionSerie" runat="server"></asp:TextBox></div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Reimpresion de Facturas</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Facturas a Reimprimir</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">Serie: <asp:DropDownList id="CSerie" runat="server"></asp:DropDownList>
									De: <asp:TextBox id="CFacturaInicial" runat="server" Columns="8"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFacturaInicial" runat="server" ControlToValidate="CFacturaInicial" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFacturaInicial" runat="server" ControlToValidate="CFacturaInicial" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="999999999"></asp:RangeValidator>
									A: <asp:TextBox id="CFacturaFinal" runat="server" Columns="8"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFacturaFinal" runat="server" ControlToValidate="CFacturaFinal" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFacturaFinal" runat="server" ControlToValidate="CFacturaFinal" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="999999999"></asp:RangeValidator>
									<asp:CompareValidator id="CmpFacturas" runat="server" ControlToValidate="CFacturaFinal" ControlToCompare="CFacturaInicial" Operator="GreaterThanEqual" Type="Integer" ErrorMessage="Rango no valido"></asp:CompareValidator>
									<asp:Button id="BtnBuscarFacturas" runat="server" Text="Buscar"></asp:Button>&nbsp;
									<asp:Button id="BtnCambiarSerie" runat="server" Text="Cambiar Serie" CausesValidation="False"></asp:Button>&nbsp;
									<asp:Button id="BtnCancela" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:Panel id="PanelFacturas" runat="server" Visible="False">
							<asp:DataGrid id="DatosFacturas" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
								<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
								<Columns>
									<asp:BoundColumn DataField="NumFactura" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
									<asp:BoundColumn DataField="NumSerie" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
									<asp:BoundColumn DataField="Factura" HeaderText="Factura"></asp:BoundColumn>
									<asp:BoundColumn DataField="RazonSocial" HeaderText="Empresa"></asp:BoundColumn>
									<asp:BoundColumn DataField="Concepto" HeaderText="Concepto"></asp:BoundColumn>
									<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:C}"></asp:BoundColumn>
									<asp:TemplateColumn HeaderText="Imprimir">
										<ItemTemplate><asp:CheckBox id="ChkFacturar" runat="server" Checked="True"></asp:CheckBox></ItemTemplate>
									</asp:TemplateColumn>
								</Columns>
							</asp:DataGrid>
							<asp:Button id="BtnRealizarFacturas" runat="server" Text="Imprimir Facturas" CausesValidation="False"></asp:Button>&nbsp;
							<asp:Button id="BtnCancel" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button>
						</asp:Panel>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
