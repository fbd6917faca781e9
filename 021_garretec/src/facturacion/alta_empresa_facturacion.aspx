<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.alta_empresa_facturacion" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<title>.:Control Volumetrico:.</title>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Alta de Empresas</asp:Label></td>
				</tr>
				<tr>
					<td>
						<hr>
						<asp:TextBox id="CNumUsuario" runat="server" Visible="False" Columns="1"></asp:TextBox></td>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center">
							<tr bgColor="#000099">
								<td>Datos Generales</td>
								<td width="20%">Usuario:
									<asp:Label id="LUsuario" runat="server" CssClass="Labels">Undefined</asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">
									<table class="TablaAncha" id="T1" align="center">
										<tr>
											<td>Razón Social</td>
											<td><asp:TextBox id="CRazonSocial" runat="server" Columns="30" MaxLength="60"></asp:TextBox><asp:RequiredFieldValidator id="RRazonSocial" runat="server" ControlToValidate="CRazonSocial" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VRazonSocial" runat="server" ControlToValidate="CRazonSocial" ErrorMessage="Error" ValidationExpression="([[a-zA-Z_.\-áéíóúÁÉÍÓÚñÑ&#@+0-9]*\d*\s*)*"></asp:RegularExpressionValidator></td>
											<TD>Nombre Corto</TD>
											<TD><asp:TextBox id="CSiglas" runat="server" Columns="15" MaxLength="10"></asp:TextBox><asp:RequiredFieldValidator id="RSiglas" runat="server" ControlToValidate="CSiglas" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VSiglas" runat="server" ControlToValidate="CSiglas" ErrorMessage="Error" ValidationExpression="([[a-zA-Z_.\-áéíóúÁÉÍÓÚñÑ#@+0-9]*\d*\s*)*"></asp:RegularExpressionValidator></TD>
										</tr>
										<TR>
											<td>Dirección</td>
											<td><asp:TextBox id="CDireccion" runat="server" Columns="30" MaxLength="50"></asp:TextBox><asp:RequiredFieldValidator id="RDireccion" runat="server" ControlToValidate="CDireccion" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VDireccion" runat="server" ControlToValidate="CDireccion" ErrorMessage="Error" ValidationExpression="([[a-zA-Z_.\-áéíóúÁÉÍÓÚñÑ#@+0-9]*\d*\s*)*"></asp:RegularExpressionValidator></td>
											<TD>Ciudad</TD>
											<TD><asp:TextBox id="CCiudad" runat="server" Columns="15" MaxLength="20"></asp:TextBox><asp:RequiredFieldValidator id="RCiudad" runat="server" ControlToValidate="CCiudad" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VCiudad" runat="server" ControlToValidate="CCiudad" ErrorMessage="Error" ValidationExpression="([[a-zA-Z_.\-áéíóúÁÉÍÓÚñÑ#@+0-9]*\d*\s*)*"></asp:RegularExpressionValidator></TD>
										</TR>
										<TR>
											<td>Colonia</td>
											<td><asp:TextBox id="CColonia" runat="server" Columns="30" MaxLength="40"></asp:TextBox><asp:RequiredFieldValidator id="RColonia" runat="server" ControlToValidate="CColonia" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VColonia" runat="server" ControlToValidate="CColonia" ErrorMessage="Error" ValidationExpression="([[a-zA-Z_.\-áéíóúÁÉÍÓÚñÑ#@+0-9]*\d*\s*)*"></asp:RegularExpressionValidator></td>
											<TD>Estado</TD>
											<TD><asp:DropDownList id="CEstado" runat="server"></asp:DropDownList><asp:RequiredFieldValidator id="REstado" runat="server" ControlToValidate="CEstado" ErrorMessage="*"></asp:RequiredFieldValidator></TD>
										</TR>
										<TR>
											<TD>Código Postal</TD>
											<TD><asp:TextBox id="CCodigoPostal" runat="server" MaxLength="5"></asp:TextBox><asp:RequiredFieldValidator id="RCodigoPostal" runat="server" ControlToValidate="CCodigoPostal" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VCodigoPostal" runat="server" ControlToValidate="CCodigoPostal" ErrorMessage="5 Numeros" ValidationExpression="\d{5}"></asp:RegularExpressionValidator></TD>
											<TD>RFC</TD>
											<TD><asp:TextBox id="CRFC" runat="server" Columns="15" MaxLength="18"></asp:TextBox><asp:TextBox id="CRFC2" runat="server" Columns="1" MaxLength="5"></asp:TextBox><asp:RequiredFieldValidator id="RRFC" runat="server" ControlToValidate="CRFC" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VRFC" runat="server" ControlToValidate="CRFC" ErrorMessage="ABCD800101XY1" ValidationExpression="([[a-zA-Z_.\-&+0-9]*\d*)*"></asp:RegularExpressionValidator><asp:RegularExpressionValidator id="VRFC2" runat="server" ControlToValidate="CRFC2" ErrorMessage="SIST" ValidationExpression="([[a-zA-Z0-9]*\d*\s*)*"></asp:RegularExpressionValidator></TD>
										</TR>
										<TR>
											<TD>Teléfono</TD>
											<TD><asp:TextBox id="CTelefono" runat="server" MaxLength="15"></asp:TextBox><asp:RequiredFieldValidator id="RTelefono" runat="server" ControlToValidate="CTelefono" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VTelefono" runat="server" ControlToValidate="CTelefono" ErrorMessage="555-000-00-00" ValidationExpression="((-)*\d*)*"></asp:RegularExpressionValidator></TD>
											<TD>CURP</TD>
											<TD><asp:TextBox id="CCURP" runat="server" Columns="15" MaxLength="18"></asp:TextBox><asp:RegularExpressionValidator id="RECURP" runat="server" ControlToValidate="CCURP" ErrorMessage="ABCD800101HDFXXX09" ValidationExpression="\w*"></asp:RegularExpressionValidator></TD>
										</TR>
										<TR>
											<TD>Fax</TD>
											<TD><asp:TextBox id="CFax" runat="server" Columns="15" MaxLength="15"></asp:TextBox><asp:RequiredFieldValidator id="RFax" runat="server" ControlToValidate="CFax" ErrorMessage="*"></asp:RequiredFieldValidator><asp:RegularExpressionValidator id="VFax" runat="server" ControlToValidate="CFax" ErrorMessage="555-000-00-00" ValidationExpression="((-)*\d*)*"></asp:RegularExpressionValidator></TD>
											<TD>Email</TD>
											<TD><asp:TextBox id="CEmail" runat="server" MaxLength="70"></asp:TextBox></TD>
										</TR>
										<tr>
											<td colSpan="4">&nbsp;</td>
										</tr>
										<TR>
											<TD></TD>
											<TD></TD>
											<TD></TD>
											<TD><asp:Button id="BtnAceptar" runat="server" Width="70px" Text="Aceptar"></asp:Button>&nbsp;
												<asp:Button id="BtnCancelar" runat="server" Width="70px" Text="Cancelar" CausesValidation="False" OnClientClick="location='/garretec/facturacion/listar_empresas_factura.aspx'; return false;"></asp:Button></TD>
										</TR>
									</table>
								</td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
