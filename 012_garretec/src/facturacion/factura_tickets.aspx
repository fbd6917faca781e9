<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.factura_tickets" %>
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
				<asp:TextBox id="CTickets" runat="server"></asp:TextBox><asp:TextBox id="CDescripcionSerie" runat="server"></asp:TextBox>
				<asp:TextBox id="TipoBusqueda" runat="server"></asp:TextBox><asp:TextBox id="CNumMov" runat="server"></asp:TextBox>
				<select id="Deptos" runat="server"></select>
			</div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Factura de Tickets</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Datos de la Empresa</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">Razon Social: <b><asp:Label id="LRazonSocial" runat="server"></asp:Label></b> (<asp:Label id="LSiglas" runat="server"></asp:Label>)
									RFC: <b><asp:Label id="LRFC" runat="server"></asp:Label></b><br>
									Direccion: <asp:Label id="LDireccion" runat="server"></asp:Label></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td>
						<asp:Panel id="PanelBusquedaRapida" runat="server">
							<table class="TablaAncha" align="center">
								<tr>
									<td>Folios de Tickets (separados por coma):
										<asp:TextBox id="CFolios" runat="server" Columns="40"></asp:TextBox>
										<asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="CFolios" ErrorMessage="Solo numeros y comas" ValidationExpression="[\d, ]*" ValidationGroup="Folios"></asp:RegularExpressionValidator>
										<asp:Button id="BtnFolios" runat="server" Text="Buscar Folios" ValidationGroup="Folios"></asp:Button></td>
								</tr>
								<tr>
									<td>Del <asp:TextBox id="CFechaInicial" runat="server" Columns="10"></asp:TextBox>
										<asp:TextBox id="CHoraInicial" runat="server" Columns="4" MaxLength="4"></asp:TextBox>
										<asp:RequiredFieldValidator id="VFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="*" ValidationGroup="Rango"></asp:RequiredFieldValidator>
										<asp:CompareValidator id="REFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="Fecha" Type="Date" Operator="DataTypeCheck" ValidationGroup="Rango"></asp:CompareValidator>
										<asp:RequiredFieldValidator id="VHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="*" ValidationGroup="Rango"></asp:RequiredFieldValidator>
										<asp:RegularExpressionValidator id="REHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="hhmm" ValidationExpression="([01]\d|2[0-3])[0-5]\d" ValidationGroup="Rango"></asp:RegularExpressionValidator>
										al <asp:TextBox id="CFechaFinal" runat="server" Columns="10"></asp:TextBox>
										<asp:TextBox id="CHoraFinal" runat="server" Columns="4" MaxLength="4"></asp:TextBox>
										<asp:RequiredFieldValidator id="VFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="*" ValidationGroup="Rango"></asp:RequiredFieldValidator>
										<asp:CompareValidator id="REFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="Fecha" Type="Date" Operator="DataTypeCheck" ValidationGroup="Rango"></asp:CompareValidator>
										<asp:RequiredFieldValidator id="VHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="*" ValidationGroup="Rango"></asp:RequiredFieldValidator>
										<asp:RegularExpressionValidator id="REHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="hhmm" ValidationExpression="([01]\d|2[0-3])[0-5]\d" ValidationGroup="Rango"></asp:RegularExpressionValidator>
										<asp:Button id="BtnTodas" runat="server" Text="Buscar" ValidationGroup="Rango"></asp:Button>
										<asp:Button id="BtnMediaHora" runat="server" Text="Ultima media hora" CausesValidation="False"></asp:Button>
										<asp:Button id="Btn5Minutos" runat="server" Text="Ultimos 5 minutos" CausesValidation="False"></asp:Button></td>
								</tr>
								<tr>
									<td align="middle">
										<asp:DataGrid id="DatosTickets" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
											<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
											<PagerStyle Mode="NumericPages"></PagerStyle>
											<Columns>
												<asp:BoundColumn DataField="NumEs" HeaderText="Estacion"></asp:BoundColumn>
												<asp:BoundColumn DataField="NumPosCarga" HeaderText="Posicion"></asp:BoundColumn>
												<asp:BoundColumn DataField="NumMov" HeaderText="Ticket"></asp:BoundColumn>
												<asp:BoundColumn DataField="Volumen" HeaderText="Volumen"></asp:BoundColumn>
												<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:C}"></asp:BoundColumn>
												<asp:BoundColumn DataField="Fecha" HeaderText="Fecha"></asp:BoundColumn>
												<asp:ButtonColumn Text="Facturar" CommandName="Delete" CausesValidation="False"></asp:ButtonColumn>
											</Columns>
										</asp:DataGrid>
										<asp:LinkButton id="LnkBusquedaTickets" runat="server" CausesValidation="False">Varios tickets</asp:LinkButton></td>
								</tr>
							</table>
						</asp:Panel>
						<asp:Panel id="PanelTickets" runat="server" Visible="False">
							<table class="TablaAncha" align="center">
								<tr>
									<td>Tickets: <asp:ListBox id="Tickets" runat="server" SelectionMode="Multiple" Rows="8" DataTextField="NumMov" DataValueField="NumMov"></asp:ListBox>
										<asp:Button id="BtnBuscarTickets" runat="server" Text="Facturar Seleccionados" CausesValidation="False"></asp:Button>
										<asp:LinkButton id="LnkCambiarRapida" runat="server" CausesValidation="False">Busqueda rapida</asp:LinkButton></td>
								</tr>
							</table>
						</asp:Panel>
						<asp:Panel id="PanelMedio" runat="server" Visible="False">
							<table class="TablaAncha" align="center">
								<tr>
									<td>Tickets no encontrados: <asp:Label id="LTicketsNoEncontrados" runat="server"></asp:Label></td>
								</tr>
								<tr>
									<td align="middle">
										<asp:DataGrid id="DatosTicketsMalos" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
											<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#990000"></HeaderStyle>
											<Columns>
												<asp:BoundColumn DataField="NumEs" HeaderText="Estacion"></asp:BoundColumn>
												<asp:BoundColumn DataField="NumMov" HeaderText="Ticket"></asp:BoundColumn>
												<asp:BoundColumn DataField="Volumen" HeaderText="Volumen"></asp:BoundColumn>
												<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:C}"></asp:BoundColumn>
												<asp:BoundColumn DataField="Fecha" HeaderText="Fecha"></asp:BoundColumn>
												<asp:BoundColumn DataField="Factura" HeaderText="Factura"></asp:BoundColumn>
												<asp:BoundColumn DataField="RazonSocial" HeaderText="Empresa"></asp:BoundColumn>
											</Columns>
										</asp:DataGrid></td>
								</tr>
								<tr>
									<td>Facturar solo los encontrados: <asp:TextBox id="CFoliosEncontrados" runat="server" Columns="40"></asp:TextBox>
										<asp:RegularExpressionValidator id="Regularexpressionvalidator2" runat="server" ControlToValidate="CFoliosEncontrados" ErrorMessage="Solo numeros y comas" ValidationExpression="[\d, ]*" ValidationGroup="Encontrados"></asp:RegularExpressionValidator>
										<asp:Button id="BtnFolios2" runat="server" Text="Continuar" ValidationGroup="Encontrados"></asp:Button></td>
								</tr>
							</table>
						</asp:Panel>
						<asp:Panel id="PanelFactura" runat="server" Visible="False">
							<table class="TablaAncha" align="center">
								<tr>
									<td>Factura: <b><asp:Label id="LNumFactura" runat="server"></asp:Label></b>&nbsp;
										<asp:Label id="LFechaEmision" runat="server">Fecha Emision:</asp:Label>
										<asp:TextBox id="CFechaEmision" runat="server" Columns="10"></asp:TextBox>
										<asp:RequiredFieldValidator id="VFechaEmision" runat="server" ControlToValidate="CFechaEmision" ErrorMessage="*" ValidationGroup="Factura"></asp:RequiredFieldValidator>
										<asp:CompareValidator id="REFechaEmision" runat="server" ControlToValidate="CFechaEmision" ErrorMessage="Fecha no valida" Type="Date" Operator="GreaterThanEqual" ValidationGroup="Factura"></asp:CompareValidator>
										<asp:CompareValidator id="REFechaEmision2" runat="server" ControlToValidate="CFechaEmision" ErrorMessage="Fecha futura" Type="Date" Operator="LessThanEqual" ValidationGroup="Factura"></asp:CompareValidator>
										<uc:controles_controlfacturacionelectronica_ascx id="controlFacturacionElectronica" runat="server" /></td>
								</tr>
								<tr>
									<td align="middle">
										<asp:DataGrid id="DatosTicketsFacturar" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
											<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
											<Columns>
												<asp:BoundColumn DataField="NumEs" HeaderText="Estacion"></asp:BoundColumn>
												<asp:BoundColumn DataField="NumMov" HeaderText="Ticket"></asp:BoundColumn>
												<asp:BoundColumn DataField="NumPosCarga" HeaderText="Posicion"></asp:BoundColumn>
												<asp:BoundColumn DataField="Volumen" HeaderText="Volumen"></asp:BoundColumn>
												<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:C}"></asp:BoundColumn>
												<asp:BoundColumn DataField="Fecha" HeaderText="Fecha"></asp:BoundColumn>
											</Columns>
										</asp:DataGrid></td>
								</tr>
								<tr>
									<td align="middle">
										<asp:DataGrid id="DatosFactura" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
											<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
											<Columns>
												<asp:BoundColumn DataField="Volumen" HeaderText="Cantidad" DataFormatString="{0:N2}"></asp:BoundColumn>
												<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
												<asp:BoundColumn DataField="PrecioDesglosado" HeaderText="Precio" DataFormatString="{0:C}"></asp:BoundColumn>
												<asp:BoundColumn DataField="MontoDesglosado" HeaderText="Importe" DataFormatString="{0:C}"></asp:BoundColumn>
											</Columns>
										</asp:DataGrid>
										<div class="oculto">
										<asp:DataGrid id="DatosFacturaAux" runat="server" AutoGenerateColumns="False">
											<Columns>
												<asp:BoundColumn DataField="Volumen"></asp:BoundColumn>
												<asp:BoundColumn DataField="Descripcion"></asp:BoundColumn>
												<asp:BoundColumn DataField="Precio"></asp:BoundColumn>
												<asp:BoundColumn DataField="Monto"></asp:BoundColumn>
												<asp:BoundColumn DataField="PrecioDesglosado"></asp:BoundColumn>
												<asp:BoundColumn DataField="MontoDesglosado"></asp:BoundColumn>
												<asp:BoundColumn DataField="IEPS"></asp:BoundColumn>
												<asp:BoundColumn DataField="TotalIEPS"></asp:BoundColumn>
												<asp:BoundColumn DataField="TotalIVA"></asp:BoundColumn>
											</Columns>
										</asp:DataGrid></div></td>
								</tr>
								<tr>
									<td>
										<table class="TablaAncha" align="center">
											<tr>
												<td>Tipo de Pago: <asp:DropDownList id="CTipoPago" runat="server" AutoPostBack="True"></asp:DropDownList>
													<asp:Label id="lblNumCtaPago" runat="server">Cuenta de Pago:</asp:Label>
													<asp:TextBox id="txtNumCtaPago" runat="server" MaxLength="20" Columns="8"></asp:TextBox>
													<asp:RegularExpressionValidator id="RegularExpressionValidator3" runat="server" ControlToValidate="txtNumCtaPago" ErrorMessage="4 digitos o mas" ValidationExpression="\d{4,}" ValidationGroup="Factura"></asp:RegularExpressionValidator></td>
												<td align="right">Subtotal: <asp:Label id="LSubtotal" runat="server"></asp:Label></td>
											</tr>
											<tr>
												<td>Informacion Adicional: <asp:TextBox id="CInfoAdicional" runat="server" Columns="50" MaxLength="255"></asp:TextBox>
													<asp:CheckBox id="ChkComentarios" runat="server" Text="Como concepto de la factura"></asp:CheckBox></td>
												<td align="right">IVA: <asp:Label id="LIVA" runat="server"></asp:Label></td>
											</tr>
											<tr>
												<td><asp:CheckBox id="ChkRedondeo" runat="server" Text="Redondear montos" AutoPostBack="True"></asp:CheckBox></td>
												<td align="right">Total: <b><asp:Label id="LTotal" runat="server"></asp:Label></b></td>
											</tr>
											<tr>
												<td colSpan="2" align="middle">
													<asp:Button id="BtnRealizarFactura" runat="server" Text="Realizar Factura" ValidationGroup="Factura"></asp:Button>&nbsp;
													<asp:Button id="BtnCambiarSerie" runat="server" Text="Cambiar Serie" CausesValidation="False"></asp:Button>&nbsp;
													<asp:Button id="BtnAgregarQuitarTickets" runat="server" Text="Agregar/Quitar Tickets" CausesValidation="False"></asp:Button>&nbsp;
													<asp:Button id="BtnCancela" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
											</tr>
										</table>
									</td>
								</tr>
							</table>
						</asp:Panel>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
