<%@ Page Language="vb" AutoEventWireup="false" Codebehind="index.aspx.vb" Inherits="garretec.index" %>
<%@ Import Namespace="System.Data" %>
<%@ Import Namespace="System.Data.SqlClient"%>

<HTML>
	<HEAD>
		<!-- #include file="comunes/title.asp" -->
		<SCRIPT language="javascript" type="text/javascript">

			function abrir(url,nombre) 
			{
				ajuste = window.open(url,nombre,"status=no,toolbar=no,menubar=NO")
			}
			function abrirGrande(url,nombre) 
			{
				ajuste = window.open(url,nombre,"status=yes,toolbar=no,menubar=NO,left=0,top=0,width=800,height=600")
			}
		</SCRIPT>
	</HEAD>
	<BODY>
		<form id="forma" method="post" runat="server">
			<TABLE id="TableAlarmas" height="100%" cellSpacing="0" cellPadding="0" width="99%" align="center"
				border="0">
				<TBODY>
					<TR>
						<TD><BR>
							<TABLE id="TableDatosEs" border="0" width="100%">
								<TR>
									<TD align="center">
										<TABLE id="TableInfoE" border="0" width="100%" cellspacing="0" cellpadding="0">
											<TR>
												<TD style="WIDTH: 553px" width="553"><asp:label id="LNumEs" runat="server" ForeColor="Gray" Font-Names="Verdana" Font-Size="10pt"
														Font-Bold="True"></asp:label><br>
													<asp:label id="LRazonSocial" runat="server" ForeColor="Gray" Font-Names="Verdana" Font-Size="12"
														Font-Bold="True"></asp:label>&nbsp;(
													<asp:label id="LSiglas" runat="server" ForeColor="Gray" Font-Names="Verdana" Font-Size="10pt"
														Font-Bold="True"></asp:label>)<BR>
													<asp:label id="LDireccion" runat="server" ForeColor="Gray" Font-Names="Verdana" Font-Size="10pt"
														Font-Bold="True"></asp:label><BR>
													<asp:label id="LCiudad" runat="server" ForeColor="Gray" Font-Names="Verdana" Font-Size="10pt"
														Font-Bold="True"></asp:label><BR>
													<FONT size="2" face="Verdana">RFC</FONT>
													<asp:label id="LRFC" ForeColor="Gray" Runat="server" Font-Size="10pt" Font-Bold="True" Font-Names="Verdana"></asp:label>&nbsp;&nbsp;&nbsp;
													<FONT size="2" face="Verdana">Tel.:</FONT>
													<asp:label id="LTelefono" ForeColor="Gray" Runat="server" Font-Size="10pt" Font-Bold="True" Font-Names="Verdana"></asp:label>&nbsp;&nbsp;&nbsp;
													<FONT size="2" face="Verdana">Fax.:</FONT>
													<asp:label id="LFax" ForeColor="Gray" Runat="server" Font-Size="10pt" Font-Bold="True" Font-Names="Verdana"></asp:label>
												</TD>
												<td style="WIDTH: 553px" width="250" rowspan="2"><img src="/clientes/design/clientes_garretec.gif" onclick="abrir('/clientes/clientes_garretec.aspx','clientes')"
														runat="server" id="BtnClientes" height="75"></td>
											<td rowspan="2" align="middle"><img src="/garretec/design/covesautoservicio.gif" onclick="abrirGrande('/covesauto/login.aspx','covesauto')"
														runat="server" id="BtnAutoServicio" height="90" style="display:none"></td>
										</tr>
										<tr>
								            <td valign="top">
									            <ASP:DataGrid Runat="server" id="dgFavoritos" ShowHeader="False" GridLines="None" AutoGenerateColumns="False">
									            <Columns>
							                        <asp:BoundColumn DataField="Liga" HeaderText="Liga">
								                        <ItemStyle Font-Size="Smaller" Font-Names="Verdana" Font-Bold="True"  ForeColor="#000099"></ItemStyle>
							                        </asp:BoundColumn>
								                </Columns>
							                </ASP:DataGrid>
												<img alt="" src="/publica/garretec.jpg" border="0" width="0"></td>
										</TR>
									</TABLE>
								</TD></TR>
							</TABLE>
						</TD></TR>
				</TBODY>
			</TABLE>
		</form>
	</BODY>
</HTML>
