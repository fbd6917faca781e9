<%@ Page Language="C#" AutoEventWireup="false" Inherits="garretec.manejo_productos" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:TextBox id="CProducto" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CTipoAnt" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Manejo de Productos</asp:label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%" colSpan="2"></td>
								<td width="20%"><asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td>Codigo</td>
								<td colSpan="2"><asp:Label id="LCodigo" runat="server"></asp:Label>
									<asp:TextBox id="CCodigo" runat="server" MaxLength="10" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="VCodigo" runat="server" ControlToValidate="CCodigo" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RegularExpressionValidator id="RECodigo" runat="server" ControlToValidate="CCodigo" ErrorMessage="Error" ValidationExpression="[\w\-]*"></asp:RegularExpressionValidator></td>
							</tr>
							<tr>
								<td>Descripcion</td>
								<td colSpan="2"><asp:Label id="LDescripcion" runat="server"></asp:Label>
									<asp:TextBox id="CDescripcion" runat="server" MaxLength="40" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RegularExpressionValidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Error" ValidationExpression="[\w\s.,#\-]*"></asp:RegularExpressionValidator></td>
							</tr>
							<tr>
								<td>Tipo</td>
								<td colSpan="2"><asp:Label id="LTipo" runat="server"></asp:Label>
									<asp:DropDownList id="CTipo" runat="server" AutoPostBack="True" Visible="False">
										<asp:ListItem Value="0">Productos</asp:ListItem>
										<asp:ListItem Value="1">Combustibles</asp:ListItem>
										<asp:ListItem Value="2">Vales</asp:ListItem>
									</asp:DropDownList></td>
							</tr>
							<tr>
								<td>Precio</td>
								<td colSpan="2"><asp:Label id="LPrecio" runat="server"></asp:Label>
									<asp:TextBox id="CPrecio" runat="server" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="VPrecio" runat="server" ControlToValidate="CPrecio" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REPrecio" runat="server" ControlToValidate="CPrecio" ErrorMessage="Numero" Type="Double" MinimumValue="0" MaximumValue="999999"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td>Precio Facturacion</td>
								<td colSpan="2"><asp:Label id="LPrecioFact" runat="server"></asp:Label>
									<asp:TextBox id="CPrecioFact" runat="server" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="VPrecioFact" runat="server" ControlToValidate="CPrecioFact" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REPrecioFact" runat="server" ControlToValidate="CPrecioFact" ErrorMessage="Numero" Type="Double" MinimumValue="0" MaximumValue="999999"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td>IEPS</td>
								<td colSpan="2"><asp:Label id="LIEPS" runat="server"></asp:Label>
									<asp:TextBox id="CIEPS" runat="server" Visible="False" Enabled="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="Requiredfieldvalidator2" runat="server" ControlToValidate="CIEPS" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="Rangevalidator2" runat="server" ControlToValidate="CIEPS" ErrorMessage="Numero" Type="Double" MinimumValue="0" MaximumValue="999999"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td>Disponibles</td>
								<td colSpan="2"><asp:Label id="LDisponibles" runat="server"></asp:Label>
									<asp:TextBox id="CDisponibles" runat="server" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="VDisponibles" runat="server" ControlToValidate="CDisponibles" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REDisponibles" runat="server" ControlToValidate="CDisponibles" ErrorMessage="Numero" Type="Double" MinimumValue="0" MaximumValue="999999999"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td>Clave Pemex</td>
								<td colSpan="2"><asp:Label id="LClavePemex" runat="server"></asp:Label>
									<asp:TextBox id="CClavePemex" runat="server" MaxLength="10" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="Requiredfieldvalidator1" runat="server" ControlToValidate="CClavePemex" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="Rangevalidator1" runat="server" ControlToValidate="CClavePemex" ErrorMessage="Numero" Type="Double" MinimumValue="0" MaximumValue="9999999999"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td><asp:Label id="LFolioVale" runat="server" Visible="False">Folio Vales</asp:Label></td>
								<td colSpan="2"><asp:Label id="LFolioVales" runat="server" Visible="False"></asp:Label>
									<asp:TextBox id="CFolioVales" runat="server" Visible="False"></asp:TextBox>
									<asp:RequiredFieldValidator id="VFolioVales" runat="server" EnableClientScript="False" ControlToValidate="CFolioVales" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RangeValidator id="REFolioVales" runat="server" EnableClientScript="False" ControlToValidate="CFolioVales" ErrorMessage="Numero" Type="Integer" MinimumValue="0" MaximumValue="2147483647"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td colSpan="3" align="middle">
									<asp:Button id="BtnModificar" runat="server" Text="Modificar" CausesValidation="False"></asp:Button>
									<asp:Button id="BtnGuardar" runat="server" Text="Guardar" Visible="False"></asp:Button>
									<asp:Button id="BtnEliminar" runat="server" Text="Eliminar" CausesValidation="False"></asp:Button>
									<input type="button" value="Atras" onclick="window.location='/garretec/gasolinera/productos/listar_productos.aspx'"></td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
