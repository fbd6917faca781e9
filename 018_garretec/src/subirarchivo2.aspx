<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.subirarchivo2" AspCompat="true" EnableSessionState="True" Debug="true" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<script>
		function subm()
		{
			
		}
		</script>
	</HEAD>
	<body>
		<!-- #include file="comunes/arriba.asp" -->
		<form name="forma" id="forma" runat="server" method="post">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Subir Archivo a el Servidor</asp:label></td>
				</tr>
				<tr>
					<td></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%"></td>
								<td width="20%">
									<asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td colSpan="2">
									<asp:Panel id="PanelCargar" runat="server">
										<TABLE class="TablaPrincipal">
											<TR>
												<TD>
												</TD>
												<TD align="center">
													<P>Ingrese el archivo a enviar al Servidor
														<br>
														<input type="file" runat="server" size="85" id="Archivo" name="Archivo">
														<BR>
													</P>
													<P align="center">
														<asp:button id="BtnAceptar" runat="server" Text="Cargar Archivo"></asp:button>&nbsp;
													<asp:button id="BtnCancelar" runat="server" CausesValidation="false" Text="Cancelar"></asp:button></TD>
											</TR>
											<TR>
												<TD colSpan="4"></TD>
											</TR>
											<TR>
												<TD colSpan="4" align="middle"></TD>
											</TR>
										</TABLE>
									</asp:Panel>
									<asp:Panel id="PanelCargado" runat="server" Visible="False">
										<TABLE class="TablaPrincipal">
											<TR>
												<TD>
												</TD>
												<TD align="center">
												</TD>
											</TR>
											<TR>
												<TD>
												</TD>
												<TD align="center">
													<P>
														<asp:Label id="Label1" runat="server" style="Z-INDEX: 0" Font-Size="Larger"></asp:Label></P>
												</TD>
											</TR>
											<TR>
												<TD>
												</TD>
												<TD align="center">
													<P align="center">
														<asp:button id="Button1" runat="server" Text="Cargar Otro Archivo"></asp:button>&nbsp;
												</TD>
											</TR>
											<TR>
												<TD colSpan="4"></TD>
											</TR>
											<TR>
												<TD colSpan="4" align="middle"></TD>
											</TR>
										</TABLE>
									</asp:Panel>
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
					<td align="middle"></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
