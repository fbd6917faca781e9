<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.gasolinera_operacion_ventascombustibles_ventas_manuales_contado" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body id="Cuerpo" runat="server">
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<input type="hidden" id="Avance" runat="server">
			<input type="hidden" id="submi" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Venta Manual de Contado</asp:label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%" colSpan="2"></td>
								<td width="20%"><asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td colSpan="3">
									<asp:Panel id="PanelBusqueda" runat="server">
										<table width="100%">
											<tr>
												<td>Producto</td>
												<td><asp:DropDownList id="CProducto" runat="server"></asp:DropDownList></td>
											</tr>
											<tr>
												<td>Cantidad</td>
												<td><asp:TextBox id="CVolumen" runat="server"></asp:TextBox>
													<asp:RequiredFieldValidator id="Requiredfieldvalidator1" runat="server" ControlToValidate="CVolumen" ErrorMessage="*"></asp:RequiredFieldValidator>
													<asp:RangeValidator id="Rangevalidator1" runat="server" ControlToValidate="CVolumen" ErrorMessage="Numero" Type="Double" MinimumValue="0" MaximumValue="99999"></asp:RangeValidator></td>
											</tr>
											<tr>
												<td colSpan="2"><asp:CheckBox id="ChkImprimirNota" runat="server" Text="Imprimir Nota"></asp:CheckBox></td>
											</tr>
											<tr>
												<td colSpan="2" align="middle"><asp:Button id="BtnAceptar" runat="server" Text="Aceptar"></asp:Button>&nbsp;
													<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
											</tr>
										</table>
									</asp:Panel>
								</td>
							</tr>
							<tr>
								<td colSpan="3">Ultimo Movimiento: <asp:Label id="LUltimoMovimiento" runat="server"></asp:Label></td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
