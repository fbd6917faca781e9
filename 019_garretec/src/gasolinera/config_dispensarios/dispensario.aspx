<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.dispensario" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:TextBox id="CNumDispensarioAnt" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle" colSpan="3"><asp:label id="Titulo" runat="server">Modificacion de Dispensario</asp:label></td>
				</tr>
				<tr>
					<td colSpan="3">Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td>Num. Dispensario</td>
					<td><asp:TextBox id="CNumDispensario" runat="server" Columns="3" MaxLength="3"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VNumDispensario" runat="server" ControlToValidate="CNumDispensario" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RangeValidator id="RENumDispensario" runat="server" ControlToValidate="CNumDispensario" ErrorMessage="1-999" Type="Integer" MinimumValue="1" MaximumValue="999"></asp:RangeValidator></td>
				</tr>
				<tr>
					<td>Num. Estacion</td>
					<td colSpan="2"><asp:Label id="LNumEs" runat="server" CssClass="Labels"></asp:Label></td>
				</tr>
				<tr>
					<td>Descripcion</td>
					<td><asp:TextBox id="CDescripcion" runat="server" Columns="40" MaxLength="40"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Descripcion invalida" ValidationExpression="[^'&quot;<>]{1,40}"></asp:RegularExpressionValidator></td>
				</tr>
				<tr>
					<td>Direccion IP</td>
					<td><asp:TextBox id="CDireccionIP" runat="server" Columns="15" MaxLength="15"></asp:TextBox></td>
					<td><asp:RegularExpressionValidator id="REDireccionIP" runat="server" ControlToValidate="CDireccionIP" ErrorMessage="nnn.nnn.nnn.nnn" ValidationExpression="\s*|\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}"></asp:RegularExpressionValidator></td>
				</tr>
				<tr>
					<td>MAC</td>
					<td><asp:TextBox id="CMAC" runat="server" Columns="17" MaxLength="17"></asp:TextBox></td>
					<td><asp:RequiredFieldValidator id="VMAC" runat="server" ControlToValidate="CMAC" ErrorMessage="*"></asp:RequiredFieldValidator>
						<asp:RegularExpressionValidator id="REMAC" runat="server" ControlToValidate="CMAC" ErrorMessage="hh:hh:hh:hh:hh:hh" ValidationExpression="[0-9A-Fa-f]{2}([:-][0-9A-Fa-f]{2}){5}"></asp:RegularExpressionValidator></td>
				</tr>
				<tr>
					<td>Estado Conexion</td>
					<td colSpan="2"><asp:DropDownList id="CEstadoConexion" runat="server">
							<asp:ListItem Value="0">Desconectado</asp:ListItem>
							<asp:ListItem Value="1">Conectado</asp:ListItem>
						</asp:DropDownList></td>
				</tr>
				<tr>
					<td>Tipo Dispensario</td>
					<td colSpan="2"><asp:DropDownList id="CTipoDisp" runat="server" DataTextField="Descripcion" DataValueField="TipoDisp"></asp:DropDownList></td>
				</tr>
				<tr>
					<td align="middle" colSpan="3"><asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>&nbsp;
						<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
				</tr>
				<tr>
					<td align="middle" colSpan="3">
						<asp:datagrid id="DatosPosCarga" runat="server" AutoGenerateColumns="False" Width="95%"
							Font-Names="Verdana" Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<ItemStyle HorizontalAlign="Center"></ItemStyle>
							<Columns>
								<asp:BoundColumn DataField="NumEs" HeaderText="Num Es."></asp:BoundColumn>
								<asp:BoundColumn DataField="NumDispensario" HeaderText="Dispensario"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumPosCarga" HeaderText="Pos. Carga"></asp:BoundColumn>
								<asp:BoundColumn DataField="Impresora" HeaderText="Impresora"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:ButtonColumn Text="Editar" ButtonType="PushButton" CommandName="Edit"></asp:ButtonColumn>
								<asp:ButtonColumn Text="Eliminar" ButtonType="PushButton" CommandName="Delete"></asp:ButtonColumn>
								<asp:BoundColumn DataField="Producto1" HeaderText="Producto 1"></asp:BoundColumn>
								<asp:BoundColumn DataField="Producto2" HeaderText="Producto 2"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumManguera1" HeaderText="Manguera 1"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumManguera2" HeaderText="Manguera 2"></asp:BoundColumn>
								<asp:BoundColumn DataField="Mangueras" HeaderText="Mangueras"></asp:BoundColumn>
								<asp:BoundColumn DataField="FechaMov" HeaderText="Ultimo Movimiento" DataFormatString="{0:dd/MM/yyyy HH:mm}"></asp:BoundColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
				<tr>
					<td align="middle" colSpan="3"><asp:Button id="BtnAlta" runat="server" Text="Agregar Posicion de Carga" CausesValidation="False"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
