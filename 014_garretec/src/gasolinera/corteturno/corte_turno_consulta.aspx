<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.corte_turno_consulta" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/menu_arriba.asp"-->
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<!--#include virtual="/garretec/comunes/session_garretec.asp"-->
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server"> Consulta de Corte de Turno</asp:label></td>
				</tr>
				<tr>
					<td align="middle">
						<table class="TablaAncha">
							<tr>
								<td>Razon Social</td>
								<td>
									<asp:label id="LRazonSocial" runat="server" Font-Bold="True"></asp:label></td>
								<td>Nombre Corto</td>
								<td>
									<asp:label id="LSiglas" runat="server" Font-Bold="True"></asp:label></td>
							</tr>
							<tr>
								<td>RFC</td>
								<td>
									<asp:label id="LRFC" runat="server" Font-Bold="True"></asp:label></td>
								<td>Cliente Pemex</td>
								<td>
									<asp:label id="LClavePemex" runat="server" Font-Bold="True"></asp:label></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td><hr>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<table class="TablaAncha">
							<tr>
								<td width="15%">Estacion</td>
								<td width="35%">
									<asp:label id="LNumEs" runat="server" Font-Bold="True"></asp:label></td>
								<td width="15%">
									Fecha Inicial</td>
								<td width="35%">
									<asp:label id="LFechaInicial" runat="server" Font-Bold="True"></asp:label></td>
							</tr>
							<tr>
								<td>Descripcion</td>
								<td>
									<asp:label id="LDescripcion" runat="server" Font-Bold="True"></asp:label></td>
								<td>
									Fecha Final</td>
								<td>
									<asp:label id="LFechaFinal" runat="server" Font-Bold="True"></asp:label></td>
							</tr>
							<tr>
								<td>Usuario:</td>
								<td>
									<asp:label id="LUsuarioGarretec" runat="server" Font-Bold="True"></asp:label></td>
								<td>Monto</td>
								<td>
									<asp:label id="LMonto" runat="server" Font-Bold="True"></asp:label></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td><hr>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosPosCargas" runat="server" BackColor="White" HorizontalAlign="Center" Font-Names="Verdana"
							Font-Size="XSmall" AutoGenerateColumns="False" ShowFooter="True" Width="95%">
							<ItemStyle Wrap="False"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" Wrap="False" HorizontalAlign="Center" ForeColor="White"
								BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="NumPosCarga" HeaderText="PC">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="ProductoD" HeaderText="Producto">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="TotalizadorInicial" HeaderText="Tot Inicial" DataFormatString="{0:n}">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="TotalizadorFinal" HeaderText="Tot Final" DataFormatString="{0:n}">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Volumen" HeaderText="Volumen" DataFormatString="{0:n}">
									<ItemStyle Font-Bold="False" Font-Italic="False" Font-Overline="False" Font-Strikeout="False" Font-Underline="False"
										HorizontalAlign="Right"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:c}">
									<ItemStyle Font-Bold="False" Font-Italic="False" Font-Overline="False" Font-Strikeout="False" Font-Underline="False"
										HorizontalAlign="Right"></ItemStyle>
								</asp:BoundColumn>
							</Columns>
						</asp:datagrid>
					</td>
				</tr>
				<tr>
					<td><hr>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosCorte" runat="server" BackColor="White" HorizontalAlign="Center" Font-Names="Verdana"
							Font-Size="XSmall" AutoGenerateColumns="False" ShowFooter="True" Width="95%">
							<ItemStyle Wrap="False"></ItemStyle>
							<HeaderStyle Font-Names="Verdana" Font-Bold="True" Wrap="False" HorizontalAlign="Center" ForeColor="White"
								BackColor="#000099"></HeaderStyle>
							<Columns>
								<asp:BoundColumn DataField="NumEs" HeaderText="No. ES">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="NumMov" HeaderText="NumMov">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="NumPosCarga" HeaderText="Pos">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Producto" HeaderText="Producto">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Volumen" HeaderText="Volumen">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:c}">
									<ItemStyle HorizontalAlign="Right"></ItemStyle>
								</asp:BoundColumn>
								<asp:BoundColumn DataField="Fecha" HeaderText="Fecha">
									<ItemStyle HorizontalAlign="Center"></ItemStyle>
								</asp:BoundColumn>
							</Columns>
						</asp:datagrid>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
