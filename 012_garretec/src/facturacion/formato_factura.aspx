<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.formato_factura" %>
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
			<div class="oculto"><asp:TextBox id="CNumEs" runat="server"></asp:TextBox><asp:TextBox id="CNumFormatoFactura" runat="server"></asp:TextBox><asp:TextBox id="CNumUsuario" runat="server"></asp:TextBox><asp:TextBox id="CIVA" runat="server"></asp:TextBox><asp:TextBox id="TextBox2" runat="server"></asp:TextBox></div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Formato de Factura</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Datos del Formato</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">
									<table class="TablaAncha" align="center">
										<tr>
											<td>Descripcion</td>
											<td><asp:TextBox id="CFormatoFactura" runat="server" Columns="30" MaxLength="50"></asp:TextBox>
												<asp:RequiredFieldValidator id="VFormatoFactura" runat="server" ControlToValidate="CFormatoFactura" ErrorMessage="*"></asp:RequiredFieldValidator>
												<asp:RegularExpressionValidator id="REFormatoFactura" runat="server" ControlToValidate="CFormatoFactura" ErrorMessage="Error" ValidationExpression="[\w\s.\-#]*"></asp:RegularExpressionValidator></td>
											<td>Renglones por factura</td>
											<td><asp:TextBox id="CTamanoFact" runat="server" Columns="4"></asp:TextBox>
												<asp:RequiredFieldValidator id="VTamanoFact" runat="server" ControlToValidate="CTamanoFact" ErrorMessage="*"></asp:RequiredFieldValidator>
												<asp:RangeValidator id="RETamanoFact" runat="server" ControlToValidate="CTamanoFact" ErrorMessage="1-999" Type="Integer" MinimumValue="1" MaximumValue="999"></asp:RangeValidator></td>
										</tr>
										<tr>
											<td>Articulos por factura</td>
											<td><asp:TextBox id="CNumArtFact" runat="server" Columns="4"></asp:TextBox>
												<asp:RequiredFieldValidator id="VNumArtFact" runat="server" ControlToValidate="CNumArtFact" ErrorMessage="*"></asp:RequiredFieldValidator>
												<asp:RangeValidator id="RENumArtFact" runat="server" ControlToValidate="CNumArtFact" ErrorMessage="1-999" Type="Integer" MinimumValue="1" MaximumValue="999"></asp:RangeValidator></td>
											<td>Inicio</td>
											<td><asp:TextBox id="CInicio" runat="server" Columns="4"></asp:TextBox>
												<asp:RegularExpressionValidator id="REInicio" runat="server" ControlToValidate="CInicio" ErrorMessage="Numero" ValidationExpression="\d*"></asp:RegularExpressionValidator></td>
										</tr>
										<tr>
											<td>Renglones de tickets</td>
											<td><asp:TextBox id="CRenglonesTickets" runat="server" Columns="4"></asp:TextBox>
												<asp:RequiredFieldValidator id="VRenglonesTickets" runat="server" ControlToValidate="CRenglonesTickets" ErrorMessage="*"></asp:RequiredFieldValidator>
												<asp:RangeValidator id="RERenglonesTickets" runat="server" ControlToValidate="CRenglonesTickets" ErrorMessage="0-999" Type="Integer" MinimumValue="0" MaximumValue="999"></asp:RangeValidator></td>
											<td colSpan="2"><asp:CheckBox id="ChkClavePemex" runat="server" Text="Clave Pemex"></asp:CheckBox>
												<asp:CheckBox id="ChkIVADesglosado" runat="server" Text="IVA Desglosado"></asp:CheckBox>
												<asp:CheckBox id="ChkAjustarVolumen" runat="server" Text="Ajustar Volumen"></asp:CheckBox></td>
										</tr>
									</table>
								</td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosElementosFact" runat="server" AutoGenerateColumns="False" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="NumElementoFact" HeaderText="Num"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Elemento"></asp:BoundColumn>
								<asp:TemplateColumn HeaderText="Usar">
									<ItemTemplate><asp:CheckBox id="ChkAgregarElemento" runat="server" Checked="True"></asp:CheckBox></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Renglon">
									<ItemTemplate><asp:TextBox id="CRenglon" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container, "DataItem.Renglon") %>'></asp:TextBox></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Columna">
									<ItemTemplate><asp:TextBox id="CColumna" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container, "DataItem.Columna") %>'></asp:TextBox></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Tama&ntilde;o">
									<ItemTemplate><asp:TextBox id="CTamano" runat="server" Columns="4" Text='<%# DataBinder.Eval(Container, "DataItem.Tamaño") %>'></asp:TextBox></ItemTemplate>
								</asp:TemplateColumn>
								<asp:TemplateColumn HeaderText="Alineacion">
									<ItemTemplate><asp:DropDownList id="CAlineacion" runat="server"><asp:ListItem Value="1">Izquierda</asp:ListItem><asp:ListItem Value="2">Derecha</asp:ListItem></asp:DropDownList></ItemTemplate>
								</asp:TemplateColumn>
								<asp:BoundColumn DataField="Alineacion" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
				<tr>
					<td align="middle"><asp:Label id="LVistaPrevia" runat="server"></asp:Label>
						<asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>&nbsp;<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
