<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.poscarga" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumDispensario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumPosCargaAnt" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle" colSpan="3"><asp:label id="Titulo" runat="server">Modificacion de Posicion de Carga</asp:label></td>
				</tr>
				<tr>
					<td colSpan="3">Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td>Num. Posicion de Carga</td>
					<td><asp:TextBox id="CNumPosCarga" runat="server" Columns="3" MaxLength="3"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VNumPosCarga" runat="server" ControlToValidate="CNumPosCarga" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="RENumPosCarga" runat="server" ControlToValidate="CNumPosCarga" ErrorMessage="1-999" Type="Integer" MinimumValue="1" MaximumValue="999"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Num. Lado Dispensario</td>
					<td><asp:TextBox id="CNumLadoDisp" runat="server" Columns="2" MaxLength="2"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VNumLadoDisp" runat="server" ControlToValidate="CNumLadoDisp" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="RENumLadoDisp" runat="server" ControlToValidate="CNumLadoDisp" ErrorMessage="0-99" Type="Integer" MinimumValue="0" MaximumValue="99"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Descripcion</td>
					<td><asp:TextBox id="CDescripcion" runat="server" Columns="40" MaxLength="40"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Descripcion invalida" ValidationExpression="[^'&quot;<>]{1,40}"></asp:RegularExpressionValidator></td>
				</tr>
				<tr>
					<td>Modo de Operacion</td>
					<td colSpan="2"><asp:DropDownList id="CModoOperacion" runat="server" AutoPostBack="True" DataTextField="Descripcion" DataValueField="ModoOperPC"></asp:DropDownList></td>
				</tr>
				<tr>
					<td>Producto 1</td>
					<td><asp:DropDownList id="CProducto1" runat="server" AutoPostBack="True" DataTextField="Descripcion" DataValueField="Producto"></asp:DropDownList>
						<asp:Label id="LManguera1" runat="server">Manguera</asp:Label>
						<asp:TextBox id="CNumManguera1" runat="server" Columns="2" MaxLength="2"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VNumManguera1" runat="server" ControlToValidate="CNumManguera1" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="RENumManguera1" runat="server" ControlToValidate="CNumManguera1" ErrorMessage="0-99" Type="Integer" MinimumValue="0" MaximumValue="99"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Producto 2</td>
					<td><asp:DropDownList id="CProducto2" runat="server" AutoPostBack="True" DataTextField="Descripcion" DataValueField="Producto"></asp:DropDownList>
						<asp:Label id="LManguera2" runat="server">Manguera</asp:Label>
						<asp:TextBox id="CNumManguera2" runat="server" Columns="2" MaxLength="2"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VNumManguera2" runat="server" ControlToValidate="CNumManguera2" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="RENumManguera2" runat="server" ControlToValidate="CNumManguera2" ErrorMessage="0-99" Type="Integer" MinimumValue="0" MaximumValue="99"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Producto 3</td>
					<td><asp:DropDownList id="CProducto3" runat="server" AutoPostBack="True" DataTextField="Descripcion" DataValueField="Producto"></asp:DropDownList>
						<asp:Label id="LManguera3" runat="server">Manguera</asp:Label>
						<asp:TextBox id="CNumManguera3" runat="server" Columns="2" MaxLength="2"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="Requiredfieldvalidator1" runat="server" ControlToValidate="CNumManguera3" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="Rangevalidator2" runat="server" ControlToValidate="CNumManguera3" ErrorMessage="0-99" Type="Integer" MinimumValue="0" MaximumValue="99"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Impresora</td>
					<td><asp:DropDownList id="CNumImpresora" runat="server" DataTextField="Descripcion" DataValueField="NumImpresora"></asp:DropDownList></td>
					<td><asp:RequiredFieldValidator id="VNumImpresora" runat="server" ControlToValidate="CNumImpresora" ErrorMessage="*"></asp:RequiredFieldValidator></td>
				</tr>
				<tr>
					<td><asp:Label id="LPumpNumberEnabler" runat="server">Pump Number Enabler</asp:Label></td>
					<td><asp:TextBox id="CPumpNumberEnabler" runat="server" Columns="2" MaxLength="2"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VPumpNumberEnabler" runat="server" ControlToValidate="CPumpNumberEnabler" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="REPumpNumberEnabler" runat="server" ControlToValidate="CPumpNumberEnabler" ErrorMessage="0-99" Type="Integer" MinimumValue="0" MaximumValue="99"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Opciones</td>
					<td><asp:TextBox id="COpciones" runat="server" Columns="20" MaxLength="20"></asp:TextBox></td>
					<td><asp:RangeValidator id="Rangevalidator1" runat="server" ControlToValidate="COpciones" ErrorMessage="0-999999" Type="Integer" MinimumValue="0" MaximumValue="999999"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td align="middle" colSpan="3"><asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>&nbsp;
						<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
