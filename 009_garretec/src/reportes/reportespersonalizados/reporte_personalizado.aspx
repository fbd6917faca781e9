<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reporte_personalizado" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba_reporte.asp"--><form id="forma" name="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td><table>
							<tr>
								<td valign="top"><img src="/garretec/design/selvoto.gif">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</td>
								<td><b><asp:Label ID="LRazonSocial" runat="server" Font-Bold="True"></asp:Label>
										(<asp:Label ID="LSiglas" runat="server" Font-Bold="True"></asp:Label>)<br>
										<asp:Label ID="LDireccion" runat="server" Font-Bold="True"></asp:Label><br>
										<asp:Label ID="LCiudad" runat="server" Font-Bold="True"></asp:Label><br>
										RFC <asp:Label ID="LRFC" runat="server" Font-Bold="True"></asp:Label>&nbsp;&nbsp;&nbsp;
										Tel.:<asp:Label ID="LTelefono" runat="server" Font-Bold="True"></asp:Label>&nbsp;&nbsp;&nbsp;
										Fax.:<asp:Label ID="LFax" runat="server" Font-Bold="True"></asp:Label></b>
								</td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<table class="TablaAncha">
							<tr>
								<td align="middle" colSpan="3"><asp:label id="Titulo" runat="server" ForeColor="Black"></asp:label></td>
							</tr>
							<tr>
								<td>Periodo: <asp:label id="LPeriodo" runat="server"></asp:label></td>
								<td>Fecha Emision: <asp:label id="LFechaEmision" runat="server"></asp:label>&nbsp;
									Base de Datos: <asp:label id="LBD" runat="server"></asp:label></td>
								<td><A onclick="window.print();" href="#">Imprimir</A>&nbsp;
									<asp:linkbutton id="LinkExcel" runat="server">Excel</asp:linkbutton>&nbsp;
									<asp:linkbutton id="LinkTexto" runat="server">Texto</asp:linkbutton></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle"><asp:label id="Titulo1" runat="server"></asp:label></td>
				</tr>
				<tr>
					<td align="middle"><asp:datagrid id="Datos" runat="server" Font-Names="Verdana" Font-Size="XSmall" Width="95%" HorizontalAlign="Center"
							GridLines="Vertical" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999">
							<AlternatingItemStyle Font-Size="XSmall" HorizontalAlign="Center" BackColor="#CCCCCC"></AlternatingItemStyle>
							<ItemStyle Font-Size="XSmall" HorizontalAlign="Center"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
						</asp:datagrid><asp:label id="LSQL1" runat="server" Visible="False"></asp:label></td>
				</tr>
				<tr>
					<td height="20">&nbsp;</td>
				</tr>
				<tr>
					<td align="middle"><asp:label id="Titulo2" runat="server"></asp:label></td>
				</tr>
				<tr>
					<td align="middle"><asp:datagrid id="Totales" runat="server" Font-Names="Verdana" Font-Size="XSmall" Width="50%" HorizontalAlign="Center"
							GridLines="Vertical" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999">
							<ItemStyle Font-Size="XSmall" HorizontalAlign="Right" BackColor="#CCCCCC"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
						</asp:datagrid><asp:label id="LSQL2" runat="server" Visible="False"></asp:label></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
