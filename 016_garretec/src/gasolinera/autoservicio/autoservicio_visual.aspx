<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.autoservicio_visual" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<script type="text/javascript">
			var campoActivo = 'CNumPosCarga';
			function cambiaFocus(campo) {
				campoActivo = campo;
				document.getElementById(campo).focus();
			}
			function changeFocus(campo) {
				if (window.event && window.event.keyCode == 13) {
					window.event.returnValue = false;
					cambiaFocus(campo);
				}
			}
			function tecla(valor) {
				var c = document.getElementById(campoActivo);
				if (valor == 'B') { c.value = ''; } else { c.value = c.value + valor; }
				c.focus();
			}
			function BtnMasPrepago(monto) {
				if (confirm('La Posicion de Carga ya tiene un Prepago de ' + monto + '\n\nDesea agregar el nuevo monto?')) {
					document.getElementById('BtnMasPrepago').click();
				}
			}
		</script>
	</HEAD>
	<body>
		<form id="forma" name="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<asp:Label id="lblEjecutar" runat="server"></asp:Label>
			<input type="hidden" id="Bandera" name="Bandera" runat="server" value="152">
			<input type="hidden" id="CEstado" runat="server">
			<input type="hidden" id="CEstaciones" runat="server">
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumCentro" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CNumUsuario" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="CTipoMensaje" runat="server" Visible="False"></asp:TextBox>
			<table width="100%" cellSpacing="0" cellPadding="2">
				<tr>
					<td><font face="Verdana" size="3"><b>Autoservicio</b></font></td>
					<td align="right">
						<asp:ImageButton id="BtnActualizar" runat="server" ImageUrl="/garretec/design/imagenes/actualizar.gif" AlternateText="Actualizar" CausesValidation="False"></asp:ImageButton>
						<asp:ImageButton id="BtnCerrar" runat="server" ImageUrl="/garretec/design/imagenes/cerrar.gif" AlternateText="Cerrar" CausesValidation="False"></asp:ImageButton></td>
				</tr>
			</table>
			<table width="100%">
				<tr>
					<td vAlign="top" width="25%"><asp:Label id="Dispensarios1" runat="server"></asp:Label></td>
					<td vAlign="top" width="25%"><asp:Label id="Dispensarios2" runat="server"></asp:Label></td>
					<td vAlign="top" width="25%"><asp:Label id="Dispensarios3" runat="server"></asp:Label></td>
					<td vAlign="top" width="25%">
						<table border="1" cellSpacing="0" width="100%">
							<tr>
								<td>Posicion de Carga</td>
								<td><asp:TextBox id="CNumPosCarga" runat="server" Width="60px"></asp:TextBox></td>
							</tr>
							<tr>
								<td>Monto Prepago</td>
								<td><asp:TextBox id="CMontoPrepago" runat="server" Width="80px"></asp:TextBox>
									<asp:RangeValidator id="RangeValidator1" runat="server" ControlToValidate="CMontoPrepago" ErrorMessage="*" Type="Double" MinimumValue="0" MaximumValue="99999"></asp:RangeValidator></td>
							</tr>
							<tr>
								<td colSpan="2" align="center">
									<input type="button" value="1" onclick="tecla('1')"><input type="button" value="2" onclick="tecla('2')"><input type="button" value="3" onclick="tecla('3')"><br>
									<input type="button" value="4" onclick="tecla('4')"><input type="button" value="5" onclick="tecla('5')"><input type="button" value="6" onclick="tecla('6')"><br>
									<input type="button" value="7" onclick="tecla('7')"><input type="button" value="8" onclick="tecla('8')"><input type="button" value="9" onclick="tecla('9')"><br>
									<input type="button" value="." onclick="tecla('.')"><input type="button" value="0" onclick="tecla('0')"><input type="button" value="B" onclick="tecla('B')"></td>
							</tr>
							<tr>
								<td colSpan="2" align="center">
									<asp:ImageButton id="BtnPrepago" runat="server" ImageUrl="/garretec/design/imagenes/prepago.gif" AlternateText="Prepago"></asp:ImageButton>
									<asp:ImageButton id="BtnCambio" runat="server" ImageUrl="/garretec/design/imagenes/cambio.gif" AlternateText="Regresar Cambio" CausesValidation="False"></asp:ImageButton>
									<asp:ImageButton id="BtnReautorizar" runat="server" ImageUrl="/garretec/design/imagenes/reautorizar.gif" AlternateText="Reautorizar Venta" CausesValidation="False"></asp:ImageButton><br>
									<asp:ImageButton id="BtnTicket" runat="server" ImageUrl="/garretec/design/imagenes/ticket.gif" AlternateText="Imprimir Ticket" CausesValidation="False"></asp:ImageButton>
									<asp:ImageButton id="BtnFactura" runat="server" ImageUrl="/garretec/design/imagenes/factura.gif" AlternateText="Facturar" CausesValidation="False"></asp:ImageButton>
									<asp:ImageButton id="BtnCapturarVenta" runat="server" ImageUrl="/garretec/design/imagenes/empresa.gif" AlternateText="Asignar Venta a Empresa" CausesValidation="False"></asp:ImageButton>
									<asp:Button id="BtnMasPrepago" runat="server" Text="Mas Prepago" style="display:none"></asp:Button></td>
							</tr>
							<tr>
								<td>Monto Venta</td>
								<td><asp:Label id="LMontoVenta" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td>Volumen Venta</td>
								<td><asp:Label id="LVolumenVenta" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td>Precio Venta</td>
								<td><asp:Label id="LPrecioVenta" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td>Monto a Devolver</td>
								<td><asp:Label id="LMontoaDevolver" runat="server"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2" align="center">
									<asp:ImageButton id="ImageButton1" runat="server" Visible="False"></asp:ImageButton>
									<asp:ImageButton id="ImageButton2" runat="server" Visible="False"></asp:ImageButton>
									<asp:ImageButton id="ImageButton3" runat="server" Visible="False"></asp:ImageButton></td>
							</tr>
						</table>
						<asp:Panel id="PanelTarjeta" runat="server" Visible="False">
							<table border="1" cellSpacing="0" width="100%">
								<tr bgColor="#006600">
									<td colSpan="2"><font color="white"><b>Asignar Venta a Empresa</b></font></td>
								</tr>
								<tr>
									<td>Movimiento</td>
									<td><asp:Label id="LNumMov2" runat="server"></asp:Label></td>
								</tr>
								<tr>
									<td>Fecha</td>
									<td><asp:Label id="LFecha2" runat="server"></asp:Label></td>
								</tr>
								<tr>
									<td>Producto</td>
									<td><asp:Label id="LProducto2" runat="server"></asp:Label></td>
								</tr>
								<tr>
									<td>Volumen</td>
									<td><asp:Label id="LVolumen2" runat="server"></asp:Label></td>
								</tr>
								<tr>
									<td>Monto</td>
									<td><asp:Label id="CMonto" runat="server"></asp:Label></td>
								</tr>
								<tr>
									<td>Tarjeta</td>
									<td><asp:TextBox id="IDBandaMagnetica" runat="server" TextMode="Password"></asp:TextBox>
										<asp:Button id="BtnBuscar" runat="server" Text="Buscar" CausesValidation="False"></asp:Button></td>
								</tr>
							</table>
							<asp:Panel id="PanelEmpresa" runat="server" Visible="False">
								<table border="1" cellSpacing="0" width="100%">
									<tr>
										<td>Empresa</td>
										<td><asp:Label id="LRazonSocialEmp" runat="server"></asp:Label> (<asp:Label id="LSiglas" runat="server"></asp:Label>)</td>
									</tr>
									<tr>
										<td>Saldo</td>
										<td><asp:Label id="LSaldo" runat="server"></asp:Label>
											<asp:TextBox id="CNumEmpresa" runat="server" Visible="False"></asp:TextBox></td>
									</tr>
									<tr>
										<td>Fecha</td>
										<td><asp:Label id="LFecha3" runat="server"></asp:Label></td>
									</tr>
									<tr>
										<td>Descripcion</td>
										<td><asp:Label id="CDescripcion" runat="server"></asp:Label></td>
									</tr>
									<tr>
										<td colSpan="2"><asp:CheckBox id="ChkImprimirNota" runat="server" Text="Imprimir Nota"></asp:CheckBox></td>
									</tr>
									<tr>
										<td colSpan="2" align="center"><asp:Button id="BtnAceptar" runat="server" Text="Aceptar" CausesValidation="False"></asp:Button>&nbsp;
											<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False"></asp:Button></td>
									</tr>
								</table>
							</asp:Panel>
						</asp:Panel>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
