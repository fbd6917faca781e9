<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.estacion_trabajo" %>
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
			<asp:TextBox id="CNumEstacionTrabajo" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumEsAnt" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Modificar Estacion de Trabajo</asp:label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%" colSpan="2"></td>
								<td width="20%"><asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td>Estacion</td>
								<td colSpan="2"><asp:DropDownList id="CNumEs" runat="server" AutoPostBack="True" DataTextField="Siglas" DataValueField="NumEs"></asp:DropDownList>
									<asp:RequiredFieldValidator id="VNumEs" runat="server" ControlToValidate="CNumEs" ErrorMessage="*"></asp:RequiredFieldValidator></td>
							</tr>
							<tr>
								<td>Nombre Maquina</td>
								<td colSpan="2"><asp:TextBox id="CNombreMaquina" runat="server" MaxLength="50"></asp:TextBox>
									<asp:RequiredFieldValidator id="VNombreMaquina" runat="server" ControlToValidate="CNombreMaquina" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RegularExpressionValidator id="RENombreMaquina" runat="server" ControlToValidate="CNombreMaquina" ErrorMessage="Error" ValidationExpression="[\w.\-]*"></asp:RegularExpressionValidator>
									<asp:Button id="BtnLeer" runat="server" Text="Leer" CausesValidation="False"></asp:Button></td>
							</tr>
							<tr>
								<td>Descripcion</td>
								<td colSpan="2"><asp:TextBox id="CDescripcion" runat="server" MaxLength="50"></asp:TextBox>
									<asp:RequiredFieldValidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="*"></asp:RequiredFieldValidator>
									<asp:RegularExpressionValidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Error" ValidationExpression="[\w\s.,#\-]*"></asp:RegularExpressionValidator></td>
							</tr>
							<tr>
								<td>Serie 1</td>
								<td colSpan="2"><asp:DropDownList id="CNumSerie1" runat="server" AutoPostBack="True" DataTextField="Descripcion" DataValueField="NumSerie"></asp:DropDownList></td>
							</tr>
							<tr>
								<td>Serie 2</td>
								<td colSpan="2"><asp:DropDownList id="CNumSerie2" runat="server" AutoPostBack="True" DataTextField="Descripcion" DataValueField="NumSerie"></asp:DropDownList></td>
							</tr>
							<tr>
								<td colSpan="3" align="middle"><asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>&nbsp;
									<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
