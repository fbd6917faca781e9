<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_empresas_mantenimiento_facturas" %>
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
			<div class="oculto"><asp:TextBox id="CNumEs" runat="server"></asp:TextBox></div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Mantenimiento de Facturas</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Buscar por Serie y Folio</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">Serie: <asp:DropDownList id="CNumSerie" runat="server"></asp:DropDownList>
									De: <asp:TextBox id="CFacturaInicial" runat="server" Columns="8"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFacturaInicial" runat="server" ControlToValidate="CFacturaInicial" ErrorMessage="*" ValidationGroup="Folios"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFacturaInicial" runat="server" ControlToValidate="CFacturaInicial" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="999999999" ValidationGroup="Folios"></asp:RangeValidator>
									A: <asp:TextBox id="CFacturaFinal" runat="server" Columns="8"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFacturaFinal" runat="server" ControlToValidate="CFacturaFinal" ErrorMessage="*" ValidationGroup="Folios"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFacturaFinal" runat="server" ControlToValidate="CFacturaFinal" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="999999999" ValidationGroup="Folios"></asp:RangeValidator>
									<asp:CompareValidator id="CmpFacturas" runat="server" ControlToValidate="CFacturaFinal" ControlToCompare="CFacturaInicial" Operator="GreaterThanEqual" Type="Integer" ErrorMessage="Rango no valido" ValidationGroup="Folios"></asp:CompareValidator>
									<asp:Button id="BtnBuscarFactura" runat="server" Text="Buscar Facturas" ValidationGroup="Folios"></asp:Button></td>
							</tr>
							<tr bgColor="#000099">
								<td colSpan="2">Buscar por Empresa</td>
							</tr>
							<tr>
								<td colSpan="2">Razon Social, Nombre Corto o RFC:
									<asp:TextBox id="CBusqueda" runat="server" Columns="30"></asp:TextBox>
									<asp:Button id="BtnBuscar" runat="server" Text="Buscar" CausesValidation="False"></asp:Button></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosEmpresa" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<PagerStyle Mode="NumericPages"></PagerStyle>
							<Columns>
								<asp:BoundColumn DataField="NumEmpresa" HeaderText="Num"></asp:BoundColumn>
								<asp:BoundColumn DataField="Siglas" HeaderText="Nombre Corto"></asp:BoundColumn>
								<asp:BoundColumn DataField="RazonSocial" HeaderText="Razon Social"></asp:BoundColumn>
								<asp:BoundColumn DataField="RFC" HeaderText="RFC"></asp:BoundColumn>
								<asp:BoundColumn DataField="Saldo" HeaderText="Saldo" DataFormatString="{0:C}"></asp:BoundColumn>
								<asp:BoundColumn DataField="TipoEmpresa" HeaderText="Tipo"></asp:BoundColumn>
								<asp:ButtonColumn Text="Facturas" CommandName="Facturas" CausesValidation="False"></asp:ButtonColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
