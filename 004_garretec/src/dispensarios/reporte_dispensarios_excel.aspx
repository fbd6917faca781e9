<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reporte_dispensarios_excel" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK rel="stylesheet" href="/garretec/css/Estilo1.css"></LINK>
		<title>.:Control Volumetrico:.</title>
	</HEAD>
	<body>
		<form id="forma" name="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td><table>
	<tr>
		<td valign="top"><img src="/garretec/design/selvoto.gif" >&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><b><asp:Label ID="LRazonSocial" runat="server" Font-Bold="True"></asp:Label>
				(<asp:Label ID="LSiglas" runat="server" Font-Bold="True"></asp:Label>)<br>
				<asp:Label ID="LDireccion" runat="server" Font-Bold="True"></asp:Label><br>
				<asp:Label ID="LCiudad" runat="server" Font-Bold="True"></asp:Label><br>
				RFC
				<asp:Label ID="LRFC" runat="server" Font-Bold="True"></asp:Label>&nbsp;&nbsp;&nbsp; 
				Tel.:<asp:Label ID="LTelefono" runat="server" Font-Bold="True"></asp:Label>&nbsp;&nbsp;&nbsp; 
				Fax.:<asp:Label ID="LFax" runat="server" Font-Bold="True"></asp:Label></b>
		</td>
	</tr>
</table>
</td>
				</tr>
				<tr>
					<td align="middle">
						<table style="Z-INDEX: 0" class="TablaAncha">
							<tr>
								<td colSpan="4" align="middle"><asp:label id="Titulo" runat="server" ForeColor="Black"></asp:label></td>
							</tr>
							<tr>
								<td colSpan="4">&nbsp;</td>
							</tr>
							<tr>
								<td width="104">Periodo:
								</td>
								<td width="388">
									<asp:label id="LPeriodo" runat="server" style="Z-INDEX: 0"></asp:label></td>
								<td width="123">Fecha Emision:
								</td>
								<td>
									<asp:label id="LFechaEmision" runat="server" style="Z-INDEX: 0"></asp:label></td>
							</tr>
						</table>
					</td>
				</tr>
				<TR>
					<td>&nbsp;</td>
				</TR>
				<tr>
					<td align="middle"><asp:label id="Titulo1" runat="server"></asp:label></td>
				</tr>
				<tr>
					<td>&nbsp;</td>
				</tr>
				<tr>
					<td align="middle"><asp:datagrid id="Datos" runat="server" Font-Names="Verdana" Font-Size="XSmall" Width="95%" HorizontalAlign="Center"
							GridLines="Vertical" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999">
							<SelectedItemStyle Font-Size="Smaller" Font-Bold="True" ForeColor="White" BackColor="#000099"></SelectedItemStyle>
							<EditItemStyle Font-Size="Smaller"></EditItemStyle>
							<AlternatingItemStyle Font-Size="XSmall" HorizontalAlign="Center" BackColor="WhiteSmoke"></AlternatingItemStyle>
							<ItemStyle Font-Size="XSmall" HorizontalAlign="Center"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" HorizontalAlign="Center"
								ForeColor="White" BackColor="#000099"></HeaderStyle>
							<PagerStyle HorizontalAlign="Center" ForeColor="Black" BackColor="#999999"></PagerStyle>
						</asp:datagrid><asp:label id="LArriba" runat="server" Visible="False" Font-Bold="True"></asp:label></td>
				</tr>
				<tr>
					<td height="20">&nbsp;</td>
				</tr>
				<tr>
					<td height="20">&nbsp;</td>
				</tr>
				<tr>
					<td height="20">&nbsp;</td>
				</tr>
				<tr>
					<td height="20" align="middle"><asp:label id="Titulo2" runat="server"></asp:label></td>
				</tr>
				<tr>
					<td height="20">&nbsp;</td>
				</tr>
				<tr>
					<td align="middle"><asp:datagrid id="Totales" runat="server" ShowFooter="True" Font-Names="Verdana" Font-Size="XSmall" Width="50%"
							HorizontalAlign="Center" GridLines="Vertical" CellPadding="3" BorderWidth="1px" BorderStyle="Solid"
							BorderColor="#999999" AutoGenerateColumns="False">
							<SelectedItemStyle Font-Size="Smaller" Font-Bold="True" ForeColor="White" BackColor="#000099"></SelectedItemStyle>
							<EditItemStyle Font-Size="Smaller"></EditItemStyle>
							<AlternatingItemStyle Font-Size="XSmall" HorizontalAlign="Center"></AlternatingItemStyle>
							<ItemStyle Font-Size="XSmall" HorizontalAlign="Center"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" HorizontalAlign="Center"
								ForeColor="White" BackColor="#000099"></HeaderStyle>
							<FooterStyle Font-Size="Small" Font-Names="Verdana" Font-Bold="True" HorizontalAlign="Right"
								BackColor="#CCCCCC"></FooterStyle>
							<Columns>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto"></asp:BoundColumn>
								<asp:BoundColumn DataField="NumRecepciones" HeaderText="No. Recepciones">
									<ItemStyle HorizontalAlign="Right"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Volumen" HeaderText="Volumen" DataFormatString="{0:n}">
									<ItemStyle HorizontalAlign="Right"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:c}">
									<ItemStyle HorizontalAlign="Right"></ItemStyle>
								</asp:BoundColumn>
							</Columns>
							<PagerStyle HorizontalAlign="Center" ForeColor="Black" BackColor="#999999"></PagerStyle>
						</asp:datagrid><asp:label id="LAbajo" runat="server" Font-Bold="True" Visible="False"></asp:label></td>
				</tr>
				<tr>
					<td><asp:datagrid id="DatosArchivos" runat="server" Visible="False"></asp:datagrid></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
