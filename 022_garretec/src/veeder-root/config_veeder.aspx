<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.config_veeder" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Configuracion Conexion Consola Telemedicion</asp:Label>
						<asp:TextBox id="CNumControladorTanques" runat="server" Visible="False"></asp:TextBox></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%"></td>
								<td width="20%"><asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2"><b><asp:Label id="LRazonSocial" runat="server"></asp:Label> (<asp:Label id="LSiglas" runat="server"></asp:Label>)<br>
									RFC <asp:Label id="LRFC" runat="server"></asp:Label>&nbsp;&nbsp; Clave Pemex <asp:Label id="LClavePemex" runat="server"></asp:Label></b></td>
							</tr>
							<tr>
								<td colSpan="2">
									<asp:Panel id="PanelConsulta" runat="server" Width="100%">
									<TABLE width="100%">
										<TR>
											<TD>
												<TABLE class="TablaPrincipal">
													<TR>
														<TD width="15%">Estacion</TD>
														<TD width="35%"><asp:Label id="LNumEs" runat="server"></asp:Label></TD>
														<TD width="15%">Bits Datos</TD>
														<TD width="35%"><asp:Label id="LBitsDatos" runat="server"></asp:Label></TD>
													</TR>
													<TR>
														<TD>Tipo Consola</TD>
														<TD><asp:Label id="LTipoConsolaTT" runat="server"></asp:Label></TD>
														<TD>Bits Stop</TD>
														<TD><asp:Label id="LBitsStop" runat="server"></asp:Label></TD>
													</TR>
													<TR>
														<TD>Descripcion</TD>
														<TD><asp:Label id="LDescripcion" runat="server"></asp:Label></TD>
														<TD>TimeOutTx</TD>
														<TD><asp:Label id="LTimeOutTx" runat="server"></asp:Label></TD>
													</TR>
													<TR>
														<TD>Puerto</TD>
														<TD><asp:Label id="LPuerto" runat="server"></asp:Label></TD>
														<TD>TimeOutRx</TD>
														<TD><asp:Label id="LTimeOutRx" runat="server"></asp:Label></TD>
													</TR>
													<TR>
														<TD>Velocidad</TD>
														<TD><asp:Label id="LVelocidad" runat="server"></asp:Label></TD>
														<TD>Paridad</TD>
														<TD><asp:Label id="LParidad" runat="server"></asp:Label></TD>
													</TR>
													<TR>
														<TD colSpan="4"><HR></TD>
													</TR>
													<TR>
														<TD colSpan="2"></TD>
														<TD colSpan="2"><asp:Button id="BtnModificar" runat="server" Width="80px" Text="Modificar" CausesValidation="False"></asp:Button>&nbsp;
															<asp:Button id="BtnSalir" runat="server" Width="80px" Text="Salir" CausesValidation="False"></asp:Button></TD>
													</TR>
												</TABLE>
											</TD>
										</TR>
									</TABLE>
									</asp:Panel>
									<asp:Panel id="PanelModificacion" runat="server" Width="100%" Visible="False">
									<TABLE width="100%">
										<TR>
											<TD>
												<TABLE class="TablaPrincipal">
													<TR>
														<TD width="15%">Tipo Consola</TD>
														<TD width="35%"><asp:DropDownList id="CTipoConsolaTT" runat="server"></asp:DropDownList></TD>
														<TD width="15%">Bits Datos</TD>
														<TD width="35%"><asp:DropDownList id="CBitsDatos" runat="server">
																<asp:ListItem Value="7">7</asp:ListItem>
																<asp:ListItem Value="8">8</asp:ListItem>
															</asp:DropDownList></TD>
													</TR>
													<TR>
														<TD>Descripcion</TD>
														<TD><asp:TextBox id="CDescripcion" runat="server" MaxLength="20"></asp:TextBox>
															<asp:RequiredFieldValidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="*"></asp:RequiredFieldValidator>
															<asp:RegularExpressionValidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Error" ValidationExpression="([a-zA-Z_.\-#@+0-9]*\d*\s*)*"></asp:RegularExpressionValidator></TD>
														<TD>Bits Stop</TD>
														<TD><asp:DropDownList id="CBitsStop" runat="server">
																<asp:ListItem Value="1">1</asp:ListItem>
																<asp:ListItem Value="2">2</asp:ListItem>
															</asp:DropDownList></TD>
													</TR>
													<TR>
														<TD>Puerto</TD>
														<TD><asp:DropDownList id="CPuerto" runat="server">
																<asp:ListItem Value="COM1:">COM1:</asp:ListItem>
																<asp:ListItem Value="COM2:">COM2:</asp:ListItem>
																<asp:ListItem Value="COM3:">COM3:</asp:ListItem>
																<asp:ListItem Value="COM4:">COM4:</asp:ListItem>
																<asp:ListItem Value="COM5:">COM5:</asp:ListItem>
																<asp:ListItem Value="COM6:">COM6:</asp:ListItem>
																<asp:ListItem Value="COM7:">COM7:</asp:ListItem>
															</asp:DropDownList></TD>
														<TD>TimeOutTx</TD>
														<TD><asp:TextBox id="CTimeOutTx" runat="server" MaxLength="20" Text="1000"></asp:TextBox>
															<asp:RequiredFieldValidator id="VTimeOutTx" runat="server" ControlToValidate="CTimeOutTx" ErrorMessage="*"></asp:RequiredFieldValidator>
															<asp:RangeValidator id="RETimeOutTx" runat="server" ControlToValidate="CTimeOutTx" ErrorMessage="Numero Entero" MinimumValue="0" MaximumValue="214748364" Type="Integer"></asp:RangeValidator></TD>
													</TR>
													<TR>
														<TD>Velocidad</TD>
														<TD><asp:DropDownList id="CVelocidad" runat="server">
																<asp:ListItem Value="300">300</asp:ListItem>
																<asp:ListItem Value="600">600</asp:ListItem>
																<asp:ListItem Value="1200" Selected="True">1200</asp:ListItem>
																<asp:ListItem Value="2400">2400</asp:ListItem>
																<asp:ListItem Value="4800">4800</asp:ListItem>
																<asp:ListItem Value="9600">9600</asp:ListItem>
																<asp:ListItem Value="19200">19200</asp:ListItem>
															</asp:DropDownList></TD>
														<TD>TimeOutRx</TD>
														<TD><asp:TextBox id="CTimeOutRx" runat="server" MaxLength="20" Text="1000"></asp:TextBox>
															<asp:RequiredFieldValidator id="VTimeOutRx" runat="server" ControlToValidate="CTimeOutRx" ErrorMessage="*"></asp:RequiredFieldValidator>
															<asp:RangeValidator id="RETimeOutRx" runat="server" ControlToValidate="CTimeOutRx" ErrorMessage="Numero Entero" MinimumValue="0" MaximumValue="214748364" Type="Integer"></asp:RangeValidator></TD>
													</TR>
													<TR>
														<TD>Paridad</TD>
														<TD><asp:DropDownList id="CParidad" runat="server">
																<asp:ListItem Value="n">n</asp:ListItem>
																<asp:ListItem Value="o" Selected="True">o</asp:ListItem>
																<asp:ListItem Value="e">e</asp:ListItem>
																<asp:ListItem Value="1">1</asp:ListItem>
																<asp:ListItem Value="0">0</asp:ListItem>
															</asp:DropDownList></TD>
														<TD colSpan="2"></TD>
													</TR>
													<TR>
														<TD colSpan="4"><HR></TD>
													</TR>
													<TR>
														<TD colSpan="2"></TD>
														<TD colSpan="2"><asp:Button id="BtnGuardar" runat="server" Width="80px" Text="Guardar"></asp:Button>&nbsp;
															<asp:Button id="BtnSalir2" runat="server" Width="80px" Text="Salir" CausesValidation="False"></asp:Button></TD>
													</TR>
												</TABLE>
											</TD>
										</TR>
									</TABLE>
									</asp:Panel>
								</td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
