<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reporte_inicial_corte_turno_excel" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<form id="forma" name="forma" method="post" runat="server">
			<table class="TablaPrincipal" align="center">
				<tr>
					<td>
<% If CDbl(Request("ConTitulo")) = 1 Then %><table ID="Table1">
	<tr>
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
<% End If %>
				</tr>
				<tr>
					<td align="middle">
						<table class="TablaAncha">
							<tr>
								<td align="middle" colSpan="3"><asp:label id="Titulo" runat="server" ForeColor="Black">Reporte Corte de Turno</asp:label></td>
							</tr>
							<tr>
								<td colSpan="3">&nbsp;</td>
							</tr>
							<tr>
								<td>Hasta la Fecha:
									<asp:label id="LPeriodo" runat="server"></asp:label></td>
								<td>Fecha Emision:
									<asp:label id="LFechaEmision" runat="server"></asp:label></td>
								<td><A onclick="window.print();" href="#">Imprimir</A>&nbsp;
									<asp:linkbutton id="LinkButton1" runat="server">Excel</asp:linkbutton><asp:CheckBox ID="ChkTitulo" runat="server" Text="Con Titulo" /></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td>&nbsp;</td>
				</tr>
				<tr>
					<td align="middle"><asp:label id="Titulo1" runat="server">Detalle de Posiciones de Carga</asp:label></td>
				</tr>
				<tr>
					<td>&nbsp;</td>
				</tr>
				<tr>
					<td align="middle"><asp:datagrid id="Datos" runat="server" Font-Names="Verdana" Font-Size="XSmall" Width="95%" HorizontalAlign="Center"
							GridLines="Vertical" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" AutoGenerateColumns="False">
							<SelectedItemStyle Font-Size="Smaller" Font-Bold="True" ForeColor="White" BackColor="#000099"></SelectedItemStyle>
							<EditItemStyle Font-Size="Smaller"></EditItemStyle>
							<AlternatingItemStyle Font-Size="XSmall" HorizontalAlign="Center" BackColor="#CCCCCC"></AlternatingItemStyle>
							<ItemStyle Font-Size="XSmall" HorizontalAlign="Center"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" HorizontalAlign="Center"
								ForeColor="White" BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="PC" HeaderText="PC">
									<HeaderStyle Width="5%"></HeaderStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="P" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto">
									<HeaderStyle Width="20%"></HeaderStyle>
									<ItemStyle Font-Bold="True"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Volumen" HeaderText="Volumen">
									<HeaderStyle Width="15%"></HeaderStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" HeaderText="Monto">
									<HeaderStyle Width="15%"></HeaderStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="TotalizadorInicial" HeaderText="Totalizador Inicial">
									<HeaderStyle Width="15%"></HeaderStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="TotalizadorFinal" HeaderText="Totalizador Final">
									<HeaderStyle Width="15%"></HeaderStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Diferencia" HeaderText="Diferencia Totalizadores">
									<HeaderStyle Width="15%"></HeaderStyle>
								</asp:BoundColumn>
							</Columns>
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
					<td align="middle" height="20"><asp:label id="Titulo2" runat="server">Totales</asp:label></td>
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
			</table>
		</form>
	</body>
</HTML>
