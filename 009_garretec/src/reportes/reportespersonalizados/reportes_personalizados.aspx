<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reportes_personalizados" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<%@ Register TagPrefix="uc" Namespace="ASP" Assembly="App" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
		<form id="forma" name="forma" method="post" runat="server">
			<!--#include virtual="/garretec/comunes/session_garretec.asp"-->
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Reportes Personalizados</asp:label></td>
				</tr>
				<tr>
					<td>
						<hr>
						<asp:textbox id="CNumEs" runat="server" Visible="False" Columns="1"></asp:textbox></td>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center">
							<tr bgColor="#000099">
								<td>Datos Estacion de Servicio</td>
								<td width="20%">Usuario:
									<asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td colSpan="2">
									<table class="TablaAncha" align="center">
										<tr>
											<td>Razón Social</td>
											<td><asp:label id="LRazonSocialEs" runat="server" Font-Bold="True"></asp:label></td>
											<TD>Nombre Corto</TD>
											<TD><asp:label id="LSiglasEs" runat="server" Font-Bold="True"></asp:label></TD>
										</tr>
										<TR>
											<td>RFC</td>
											<td><asp:label id="LRFC" style="Z-INDEX: 0" runat="server" Font-Bold="True"></asp:label></td>
											<TD>Base de Datos</TD>
											<TD><asp:linkbutton id="LBD" style="Z-INDEX: 0" runat="server" Font-Bold="True"></asp:linkbutton></TD>
										</TR>
									</table>
								</td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td>
						<hr>
					</td>
				</tr>
				<tr>
					<td align="middle"><asp:panel id="PanelTipoReporte" runat="server">
							<TABLE class="TablaAncha">
								<TR>
									<TD vAlign="top" align="left"><FONT size="2">Formato</FONT>
										<asp:radiobuttonlist id="TipoReporte" runat="server" CssClass="Labels" AutoPostBack="True"></asp:radiobuttonlist></TD>
								</TR>
								<TR>
									<TD vAlign="top" align="left">
										<TABLE class="TablaAncha">
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte1" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte2" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte3" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte4" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte5" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte6" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte7" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte8" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte9" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR><TD><uc:controles_condicion_reporte_ascx id="Condicion_reporte10" runat="server" Visible="False"></uc:controles_condicion_reporte_ascx></TD></TR>
											<TR>
												<TD><asp:panel id="PanelFechas" style="Z-INDEX: 0" runat="server" Visible="False">
														<TABLE>
															<TR>
																<TD><FONT size="2">Fecha Inicial</FONT></TD>
																<TD><asp:textbox id="CFechaInicial" runat="server" Columns="8" MaxLength="10"></asp:textbox>
																	<asp:textbox id="CHoraInicial" runat="server" Columns="1" MaxLength="4"></asp:textbox></TD>
																<TD><FONT size="2">Fecha Final</FONT></TD>
																<TD><asp:textbox id="CFechaFinal" runat="server" Columns="8" MaxLength="10"></asp:textbox>
																	<asp:textbox id="CHoraFinal" runat="server" Columns="1" MaxLength="4"></asp:textbox></TD>
															</TR>
															<TR>
																<TD colSpan="2" align="middle">
																	<asp:requiredfieldvalidator id="VFechaInicial" runat="server" CssClass="Labels" ErrorMessage="*" ControlToValidate="CFechaInicial"></asp:requiredfieldvalidator>
																	<asp:requiredfieldvalidator id="VHoraInicial" runat="server" CssClass="Labels" ErrorMessage="*" ControlToValidate="CHoraInicial"></asp:requiredfieldvalidator>
																	<asp:comparevalidator id="REFechaInicial" runat="server" CssClass="Labels" ErrorMessage="dd-mm-aaaa" ControlToValidate="CFechaInicial" Operator="GreaterThan" ValueToCompare="01-01-2003" Type="Date"></asp:comparevalidator>&nbsp;
																	<asp:regularexpressionvalidator id="REHoraInicial" runat="server" CssClass="Labels" ErrorMessage="hhmm" ControlToValidate="CHoraInicial" ValidationExpression="(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"></asp:regularexpressionvalidator></TD>
																<TD colSpan="2" align="middle">
																	<asp:requiredfieldvalidator id="VFechaFinal" runat="server" CssClass="Labels" ErrorMessage="*" ControlToValidate="CFechaFinal"></asp:requiredfieldvalidator>
																	<asp:requiredfieldvalidator id="VHoraFinal" runat="server" CssClass="Labels" ErrorMessage="*" ControlToValidate="CHoraFinal"></asp:requiredfieldvalidator>
																	<asp:comparevalidator id="REFechaFinal" runat="server" CssClass="Labels" ErrorMessage="dd-mm-aaaa" ControlToValidate="CFechaFinal" Operator="GreaterThan" ValueToCompare="01-01-2003" Type="Date"></asp:comparevalidator>&nbsp;
																	<asp:regularexpressionvalidator id="REHoraFinal" runat="server" CssClass="Labels" ErrorMessage="hhmm" ControlToValidate="CHoraFinal" ValidationExpression="(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"></asp:regularexpressionvalidator></TD>
															</TR>
															<TR>
																<TD><FONT size="2">Valor Alfanumerico</FONT></TD>
																<TD><asp:textbox id="CCharr" runat="server" Columns="8" MaxLength="10"></asp:textbox>
																	<asp:regularexpressionvalidator id="VRazonSocial" style="Z-INDEX: 0" runat="server" CssClass="Labels" ErrorMessage="Error" ControlToValidate="CCharr" ValidationExpression="([[a-zA-Z_.\-áéíóúÁÉÍÓÚñÑ&#@+0-9]*\d*\s*)*"></asp:regularexpressionvalidator></TD>
																<TD><FONT size="2">Valor Numerico</FONT></TD>
																<TD><asp:textbox id="CFloat" runat="server" Columns="8" MaxLength="10"></asp:textbox>
																	<asp:rangevalidator id="REPrecioFact" style="Z-INDEX: 0" runat="server" CssClass="Labels" ErrorMessage="5600.99" ControlToValidate="CFloat" Type="Double" MinimumValue="-922337203685477.5807" MaximumValue="922337203685477.5807"></asp:rangevalidator></TD>
																<TD><FONT size="2"></FONT></TD>
																<TD></TD>
															</TR>
														</TABLE>
													</asp:panel></TD>
											</TR>
											<TR>
												<TD align="right"><asp:button id="BtnAceptar" runat="server" Font-Bold="True" Height="40px" Width="100px" Text="Aceptar"></asp:button>&nbsp;
													<asp:button id="BtnCancelar" runat="server" Font-Bold="True" Height="40px" Width="100px" Text="Cancelar"></asp:button></TD>
											</TR>
										</TABLE>
									</TD>
								</TR>
							</TABLE>
						</asp:panel></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
