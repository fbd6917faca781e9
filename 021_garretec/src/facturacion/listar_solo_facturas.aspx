<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_solo_facturas" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<script>
		function VerFactura(archivo, carpeta) { window.open("/FE-PDF/" + carpeta + "/" + archivo, "FacturaElectronica"); }
		// Opcion elegida en el renglon de una factura: 83 reimprime (con otro folio si se confirma),
		// 81 cancela, 89 consulta, 91 envia por correo.
		function combo(lista, NumFactura, NumSerie, Cancelada, TipoBusqueda, Factura, NumEmpresa, Pagina, NumEs) {
			var op = lista.options[lista.selectedIndex].value;
			var datos = "NumFactura=" + NumFactura + "&NumSerie=" + NumSerie + "&NumEmpresa=" + NumEmpresa + "&TipoBusqueda=" + TipoBusqueda + "&Serie_Factura=" + encodeURIComponent(Factura);
			if (op == "83") {
				var nuevo = confirm("¿Reimprimir la factura " + Factura + " con otro folio (cancela la anterior)?") ? "1" : "0";
				location = "/garretec/facturacion/reimpresion_factura.aspx?" + datos + "&NuevoFolio=" + nuevo + "&FacturaInicial=" + document.getElementById("CFacturaInicial").value + "&FacturaFinal=" + document.getElementById("CFacturaFinal").value;
			} else if (op == "81") { location = "/garretec/facturacion/cancelar_factura.aspx?" + datos; }
			else if (op == "89") { location = "/garretec/facturacion/consultar_factura.aspx?" + datos; }
			else if (op == "91") { location = "/garretec/facturacion/enviar_factura.aspx?" + datos; }
		}
		</script>
		<style>.oculto { display: none; }</style>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:Label id="lblEjecutar" runat="server"></asp:Label>
			<div class="oculto"><asp:TextBox id="CNumEs" runat="server"></asp:TextBox><asp:TextBox id="Bandera" runat="server"></asp:TextBox><asp:DropDownList id="Combo" runat="server"></asp:DropDownList></div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Facturas por Serie y Folio</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Buscar Facturas</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">
									Serie: <asp:DropDownList id="CNumSerie" runat="server"></asp:DropDownList>
									De: <asp:TextBox id="CFacturaInicial" runat="server" Columns="8"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFacturaInicial" runat="server" ControlToValidate="CFacturaInicial" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFacturaInicial" runat="server" ControlToValidate="CFacturaInicial" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="999999999"></asp:RangeValidator>
									A: <asp:TextBox id="CFacturaFinal" runat="server" Columns="8"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFacturaFinal" runat="server" ControlToValidate="CFacturaFinal" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFacturaFinal" runat="server" ControlToValidate="CFacturaFinal" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="999999999"></asp:RangeValidator>
									<asp:CompareValidator id="CmpFacturas" runat="server" ControlToValidate="CFacturaFinal" ControlToCompare="CFacturaInicial" Operator="GreaterThanEqual" Type="Integer" ErrorMessage="Rango no valido"></asp:CompareValidator>
									<asp:Button id="BtnBuscarFactura" runat="server" Text="Buscar"></asp:Button>
									<asp:Button id="BtnBuscarPorEmpresa" runat="server" Text="Buscar por Empresa" CausesValidation="False"></asp:Button></td>
							</tr>
						</table>
						<asp:Label id="lblMensaje" runat="server" ForeColor="Red"></asp:Label>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosFacturas" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<PagerStyle Mode="NumericPages"></PagerStyle>
							<Columns>
								<asp:BoundColumn DataField="NumFactura" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumSerie" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:TemplateColumn HeaderText="Factura">
									<ItemTemplate><asp:Label id="lblFactura" runat="server" Text='<%# DataBinder.Eval(Container, "DataItem.Factura") %>'></asp:Label></ItemTemplate>
								</asp:TemplateColumn>
								<asp:BoundColumn DataField="Siglas" HeaderText="Empresa"></asp:BoundColumn>
								<asp:BoundColumn DataField="Concepto" HeaderText="Concepto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:C}"></asp:BoundColumn>
								<asp:BoundColumn DataField="Fecha_Emision" HeaderText="Fecha" DataFormatString="{0:dd/MM/yyyy HH:mm}"></asp:BoundColumn>
								<asp:BoundColumn HeaderText="PDF"></asp:BoundColumn>
								<asp:TemplateColumn HeaderText="Opcion">
									<ItemTemplate><asp:DropDownList id="COpcion" runat="server"></asp:DropDownList><asp:Label id="lblCorreoEnviado" runat="server"></asp:Label></ItemTemplate>
								</asp:TemplateColumn>
								<asp:BoundColumn DataField="Adeudo" DataFormatString="{0:0.##}" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Cancelada" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumEmpresa" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="SerieElectronica" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="VerificadaCFD" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="VerificadaCCFD" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="NombreArchivo" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="EnviadoPorCorreo" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="ErrorFacturaElectronica" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Fecha_Emision" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:ButtonColumn Text="Empresa" CommandName="Delete" CausesValidation="False"></asp:ButtonColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
