<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reimpresion_tickets" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<SCRIPT language="JavaScript" src="/garretec/js/ocultar.js"></SCRIPT>
		<script>
		function subm()
		{
		}
		function submitbuscar(boton)
		{
			if (window.event && window.event.keyCode == 13) { document.getElementById(boton).click(); }
		}
		</script>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
		<form id="forma" name="forma" method="post" runat="server" onsubmit="subm();">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">ReImpresion de Tickets</asp:label></td>
				</tr>
				<tr>
					<td><asp:textbox id="CNumEs" runat="server" Visible="False" Columns="1"></asp:textbox><asp:textbox id="CNumMov" runat="server" Visible="False" Columns="1"></asp:textbox><asp:textbox id="CNumDespachador" runat="server" Columns="1" Visible="False"></asp:textbox><asp:textbox id="CNumPosCarga" runat="server" Columns="1" Visible="False"></asp:textbox></td>
				<tr>
					<td><asp:panel id="PanelBusqueda" runat="server">
							<TABLE class="TablaSecAzul" cellSpacing="0" align="center">
								<TR bgColor="#000099">
									<TD>Busqueda de Notas</TD>
									<TD width="20%">Usuario:
										<asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></TD>
								</TR>
								<TR>
									<TD colSpan="2">
										<TABLE>
											<TR>
												<TD height="24"><STRONG><FONT color="#000099">Fecha Inicial</FONT></STRONG></TD>
												<TD height="24">
													<asp:textbox id="CFechaInicial" runat="server" Columns="8" MaxLength="10"></asp:textbox>&nbsp;
													<asp:textbox id="CHoraInicial" runat="server" Columns="1" MaxLength="4"></asp:textbox></TD>
												<TD height="24">
													<asp:requiredfieldvalidator id="VFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="*"></asp:requiredfieldvalidator>
													<asp:comparevalidator id="REFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="dd-mm-aa" Type="Date" Operator="GreaterThan" ValueToCompare="01-01-2003"></asp:comparevalidator>
													<asp:requiredfieldvalidator id="VHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="*"></asp:requiredfieldvalidator>
													<asp:regularexpressionvalidator id="REHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="hhmm" ValidationExpression="(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"></asp:regularexpressionvalidator></TD>
												<TD height="24">
													<asp:button id="BtnMediaHora" runat="server" Text="Ultima Media Hora"></asp:button>&nbsp;
													<asp:button id="Btn5Minutos" runat="server" Text="Ultimos 5 Minutos"></asp:button></TD>
											</TR>
											<TR>
												<TD height="24"><STRONG><FONT color="#000099">Fecha Final</FONT></STRONG></TD>
												<TD height="24">
													<asp:textbox id="CFechaFinal" runat="server" Columns="8" MaxLength="10"></asp:textbox>&nbsp;
													<asp:textbox id="CHoraFinal" runat="server" Columns="1" MaxLength="4"></asp:textbox></TD>
												<TD height="24">
													<asp:requiredfieldvalidator id="VFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="*"></asp:requiredfieldvalidator>
													<asp:comparevalidator id="REFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="dd-mm-aa" Type="Date" Operator="GreaterThan" ValueToCompare="01-01-2003"></asp:comparevalidator>
													<asp:requiredfieldvalidator id="VHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="*"></asp:requiredfieldvalidator>
													<asp:regularexpressionvalidator id="REHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="hhmm" ValidationExpression="(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])"></asp:regularexpressionvalidator></TD>
											</TR>
											<TR>
												<TD vAlign="top" colSpan="2">
													<TABLE>
														<TR>
															<TD><STRONG><FONT color="#000099">Impresora</FONT></STRONG><br>
																<INPUT id="ChkMismaImpresora" onclick="ver('T1',1);" type="checkbox" name="ChkMismaImpresora" runat="server" checked>La 
																misma de la Venta <INPUT type="hidden" value="1" name="PrimeraVez"></TD>
														</TR>
														<TR class="Oculto" style="display:<% If Request("ChkMismaImpresora") = "" And Not (Request("PrimeraVez") = "") Then %>inline<% Else %>none<% End If %>">
															<TD vAlign="top">&nbsp;&nbsp;
																<asp:radiobuttonlist id="CImpresora" runat="server" CssClass="Labels"></asp:radiobuttonlist></TD>
														</TR>
													</TABLE>
												</TD>
												<TD></TD>
												<TD vAlign="top" align="middle" colSpan="2">
													<TABLE>
														<TR>
															<TD><asp:button id="BtnTodas" runat="server" Text="Todas"></asp:button>&nbsp;</td>
															<td><asp:button id="BtnErroresImp" runat="server" Text="Solo Errores de Impresion"></asp:button></td>
														</TR>
														<TR>
															<TD><asp:button id="BtnPosicionCarga" runat="server" Text="Por Posicion de Carga"></asp:button>&nbsp;</TD>
															<td><asp:button id="BtnVentasEmpresa" runat="server" Text="Solo Ventas Empresas"></asp:button></td>
														</TR>
														<TR>
															<TD>&nbsp;</TD>
															<td><asp:button id="BtnVentasProductos" runat="server" Text="Solo Ventas Productos"></asp:button></td>
														</TR>
													</TABLE>
												</TD>
											</TR>
											<TR>
												<TD colSpan="5" align="middle">
													<asp:datagrid id="DatosTickets" runat="server" Width="95%" Font-Size="XSmall" HorizontalAlign="Center" Font-Names="Verdana"
														AllowPaging="True" AutoGenerateColumns="False" ShowFooter="True">
														<ItemStyle Wrap="False"></ItemStyle>
														<HeaderStyle Font-Names="Verdana" Font-Bold="True" Wrap="False" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
														<Columns>
															<asp:ButtonColumn Text="Imp" CommandName="Delete">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:ButtonColumn>
															<asp:BoundColumn DataField="NumEs" HeaderText="NumEs">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="NumMov" HeaderText="NumMov">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="NumPosCarga" HeaderText="Pos">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="Volumen" HeaderText="Volumen" DataFormatString="{0:n}">
																<ItemStyle Font-Bold="True" HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:c}">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="EdoImp" HeaderText="Edo Imp">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="Fecha" HeaderText="Fecha"></asp:BoundColumn>
															<asp:BoundColumn Visible="False" DataField="NumImpresora"></asp:BoundColumn>
														</Columns>
														<PagerStyle Mode="NumericPages"></PagerStyle>
													</asp:datagrid></TD>
											</TR>
											<TR>
												<TD colSpan="5" align="middle"><STRONG><FONT color="#000099">Cola de Impresion</FONT></STRONG><br>
													<asp:datagrid id="ColaImpresion" runat="server" Width="95%" Font-Size="XSmall" HorizontalAlign="Center" Font-Names="Verdana"
														AllowPaging="True" AutoGenerateColumns="False" ShowFooter="True" AllowCustomPaging="True">
														<ItemStyle Wrap="False"></ItemStyle>
														<HeaderStyle Font-Names="Verdana" Font-Bold="True" Wrap="False" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
														<Columns>
															<asp:BoundColumn DataField="NumEs" HeaderText="NumEs">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="NumMov" HeaderText="NumMov">
																<ItemStyle HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="NumImpresora" HeaderText="Impresora">
																<ItemStyle Font-Bold="True" HorizontalAlign="Center"></ItemStyle>
															</asp:BoundColumn>
															<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:c}"></asp:BoundColumn>
														</Columns>
													</asp:datagrid></TD>
											</TR>
										</TABLE>
									</TD>
								</TR>
							</TABLE>
						</asp:panel>
						<asp:panel id="PanelPosCargas" runat="server" Visible="False">
							<TABLE class="TablaSecAzul" cellSpacing="0" align="center">
								<TR>
									<TD>
										<TABLE>
											<TR>
												<TD height="60">Descripcion:
													<asp:textbox id="CBusqueda3" runat="server" Columns="60" MaxLength="30"></asp:textbox></TD>
												<TD height="60">
													<asp:button id="BtnBuscarPosicion" runat="server" Text="Buscar Posicion de Carga"></asp:button></TD>
											</TR>
										</TABLE>
									</TD>
								</TR>
								<TR>
									<TD align="middle">
										<asp:datagrid id="DatosPosCarga" runat="server" Width="95%" Font-Size="XSmall" HorizontalAlign="Center" Font-Names="Verdana"
											AllowPaging="True" AutoGenerateColumns="False" ShowFooter="True">
											<HeaderStyle Font-Names="Verdana" Font-Bold="True" Wrap="False" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
											<Columns>
												<asp:BoundColumn DataField="NumPosCarga" HeaderText="Posicion de Carga">
													<HeaderStyle Width="15%"></HeaderStyle>
													<ItemStyle HorizontalAlign="Center"></ItemStyle>
												</asp:BoundColumn>
												<asp:BoundColumn DataField="NumEs" HeaderText="Num Es.">
													<HeaderStyle Width="15%"></HeaderStyle>
													<ItemStyle HorizontalAlign="Center"></ItemStyle>
												</asp:BoundColumn>
												<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion">
													<HeaderStyle Width="55%"></HeaderStyle>
													<ItemStyle Font-Bold="True" HorizontalAlign="Center"></ItemStyle>
												</asp:BoundColumn>
												<asp:ButtonColumn Text="Elegir" ButtonType="PushButton" HeaderText="Aceptar" CommandName="Edit">
													<HeaderStyle Width="15%"></HeaderStyle>
													<ItemStyle HorizontalAlign="Center"></ItemStyle>
												</asp:ButtonColumn>
											</Columns>
											<PagerStyle Mode="NumericPages"></PagerStyle>
										</asp:datagrid></TD>
								</TR>
								<TR>
									<TD align="middle">
										<asp:button id="BtnRegresar2" runat="server" Text="Regresar"></asp:button></TD>
								</TR>
							</TABLE>
						</asp:panel></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
