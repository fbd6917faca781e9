<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.factura_rapida" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<%@ Register TagPrefix="uc" Namespace="ASP" Assembly="garretec" %>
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
			<div class="oculto">
				<asp:TextBox id="CNumEmpresa" runat="server"></asp:TextBox><asp:TextBox id="CIVA" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumEs" runat="server"></asp:TextBox><asp:TextBox id="CNumFactura" runat="server"></asp:TextBox>
				<asp:TextBox id="CNumSerie" runat="server"></asp:TextBox><asp:TextBox id="CNumFormatoFactura" runat="server"></asp:TextBox>
				<asp:TextBox id="CTotal" runat="server">0</asp:TextBox><asp:TextBox id="NotIn" runat="server"></asp:TextBox>
				<asp:TextBox id="CDescripcionSerie" runat="server"></asp:TextBox><asp:TextBox id="CNumUsuario" runat="server"></asp:TextBox>
				<asp:TextBox id="Agrego" runat="server"></asp:TextBox><asp:TextBox id="CVales" runat="server"></asp:TextBox>
				<asp:TextBox id="CFolioVales" runat="server"></asp:TextBox>
				<asp:DataGrid id="CPrecioFact" runat="server" AutoGenerateColumns="False">
					<Columns>
						<asp:BoundColumn DataField="Producto2"></asp:BoundColumn>
						<asp:BoundColumn DataField="Descripcion"></asp:BoundColumn>
						<asp:BoundColumn DataField="Tipo"></asp:BoundColumn>
						<asp:BoundColumn DataField="PrecioFact"></asp:BoundColumn>
						<asp:BoundColumn DataField="FolioVales"></asp:BoundColumn>
						<asp:BoundColumn DataField="IEPS"></asp:BoundColumn>
					</Columns>
				</asp:DataGrid>
			</div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Factura Rapida</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Datos de la Empresa</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">
									<table class="TablaAncha" align="center">
										<tr>
											<td>Razon Social: <b><asp:Label id="LRazonSocial" runat="server"></asp:Label></b> (<asp:Label id="LSiglas" runat="server"></asp:Label>)</td>
											<td>RFC: <b><asp:Label id="LRFC" runat="server"></asp:Label></b></td>
										</tr>
										<tr>
											<td>Direccion: <asp:Label id="LDireccion" runat="server"></asp:Label></td>
											<td>Factura: <b><asp:Label id="LNumFactura" runat="server"></asp:Label></b></td>
										</tr>
										<tr>
											<td><asp:Label id="LFechaEmision" runat="server">Fecha Emision:</asp:Label>
												<asp:TextBox id="CFechaEmision" runat="server" Columns="10"></asp:TextBox>
												<asp:RequiredFieldValidator id="VFechaEmision" runat="server" ControlToValidate="CFechaEmision" ErrorMessage="*"></asp:RequiredFieldValidator>
												<asp:CompareValidator id="REFechaEmision" runat="server" ControlToValidate="CFechaEmision" ErrorMessage="Fecha no valida" Type="Date" Operator="GreaterThanEqual"></asp:CompareValidator>
												<asp:CompareValidator id="REFechaEmision2" runat="server" ControlToValidate="CFechaEmision" ErrorMessage="Fecha futura" Type="Date" Operator="LessThanEqual"></asp:CompareValidator></td>
											<td><uc:controles_controlfacturacionelectronica_ascx id="controlFacturacionElectronica" runat="server" /></td>
										</tr>
									</table>
								</td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosFactura" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:TemplateColumn HeaderText="Quitar">
									<ItemTemplate><asp:CheckBox id="ChkEliminar" runat="server"></asp:CheckBox></ItemTemplate>
									<EditItemTemplate><asp:Button id="BtnAgregar" runat="server" Text="Agregar" CommandName="Agregar"></asp:Button></EditItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Cantidad">
									<ItemTemplate><asp:Label id="LCantidad" runat="server" Text='<%# DataBinder.Eval(Container, "DataItem.Cantidad") %>'></asp:Label></ItemTemplate>
									<EditItemTemplate><asp:TextBox id="CCantidad" runat="server" Columns="8"></asp:TextBox></EditItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Descripcion">
									<ItemTemplate><asp:Label id="LProducto" runat="server" Text='<%# DataBinder.Eval(Container, "DataItem.Descripcion") %>'></asp:Label></ItemTemplate>
									<EditItemTemplate><asp:DropDownList id="CProducto" runat="server"></asp:DropDownList></EditItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Precio">
									<ItemTemplate><asp:Label id="LPrecioFact" runat="server" Text='<%# DataBinder.Eval(Container, "DataItem.PrecioFact") %>'></asp:Label></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Importe">
									<ItemTemplate><asp:Label id="LImporte" runat="server" Text='<%# DataBinder.Eval(Container, "DataItem.ImporteDesglosado") %>'></asp:Label></ItemTemplate>
								</asp:TemplateColumn>
								<asp:BoundColumn DataField="Producto" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Tipo" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Importe" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="IEPS" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="TotalIEPS" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="TotalIVA" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="PrecioReal" ReadOnly="True" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
						<asp:Button id="BtnEliminar" runat="server" Text="Quitar Seleccionados" CausesValidation="False"></asp:Button>
					</td>
				</tr>
				<tr>
					<td>
						<table class="TablaAncha" align="center">
							<tr>
								<td>Tipo de Pago: <asp:DropDownList id="CTipoPago" runat="server" AutoPostBack="True"></asp:DropDownList>
									<asp:Label id="lblNumCtaPago" runat="server">Cuenta de Pago:</asp:Label>
									<asp:TextBox id="txtNumCtaPago" runat="server" MaxLength="20" Columns="8"></asp:TextBox>
									<asp:RegularExpressionValidator id="RegularExpressionValidator3" runat="server" ControlToValidate="txtNumCtaPago" ErrorMessage="4 digitos o mas" ValidationExpression="\d{4,}"></asp:RegularExpressionValidator></td>
								<td align="right">Subtotal: <asp:Label id="LSubtotal" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td>Informacion Adicional: <asp:TextBox id="CInfoAdicional" runat="server" Columns="50" MaxLength="255"></asp:TextBox>
									<asp:CheckBox id="ChkComentarios" runat="server" Text="Como concepto de la factura"></asp:CheckBox></td>
								<td align="right">IVA: <asp:Label id="LIVA" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td>Monto Pagado: <asp:TextBox id="CMonto" runat="server" Columns="10"></asp:TextBox>
									<asp:RangeValidator id="REMonto" runat="server" ControlToValidate="CMonto" ErrorMessage="Monto no valido" Type="Double" MinimumValue="0" MaximumValue="99999999"></asp:RangeValidator>
									<asp:Label id="LNumDepto" runat="server" Visible="False">Departamento:</asp:Label>
									<asp:DropDownList id="CNumDepto" runat="server" Visible="False"></asp:DropDownList></td>
								<td align="right">Total: <b><asp:Label id="LTotal" runat="server"></asp:Label></b></td>
							</tr>
							<tr>
								<td colSpan="2" align="middle">
									<asp:Button id="BtnRealizarFactura" runat="server" Text="Realizar Factura"></asp:Button>&nbsp;
									<asp:Button id="BtnCambiarSerie" runat="server" Text="Cambiar Serie" CausesValidation="False"></asp:Button>&nbsp;
									<input type="button" value="Cancelar" onclick="location='/garretec/facturacion/listar_empresas_factura.aspx?opcion=1';">
								</td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
