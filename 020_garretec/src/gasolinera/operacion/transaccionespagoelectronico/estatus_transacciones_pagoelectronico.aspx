<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.gasolinera_operacion_transaccionespagoelectronico_estatus_transacciones_pagoelectronico" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<html>
	<head id="Head1" runat="server">
		<link href="/garretec/css/Estilo1.css" rel="stylesheet" />
		<title>GARRETEC</title>
	</head>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Estatus de Transacciones de Pago Electronico</asp:label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecVerde" cellSpacing="0" align="center">
							<tr bgColor="#006600">
								<td width="80%" colSpan="3"></td>
								<td width="20%"><asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
							</tr>
							<tr>
								<td>Fecha Inicial</td>
								<td><input type="text" id="CFechaInicial" runat="server" size="10" /> Hora
									<asp:TextBox id="CHoraInicial" runat="server" Width="50px" MaxLength="4"></asp:TextBox></td>
								<td colSpan="2"><asp:Button id="BtnCincoMinutos" runat="server" Text="Ultimos 5 Minutos"></asp:Button></td>
							</tr>
							<tr>
								<td>Fecha Final</td>
								<td><input type="text" id="CFechaFinal" runat="server" size="10" /> Hora
									<asp:TextBox id="CHoraFinal" runat="server" Width="50px" MaxLength="4"></asp:TextBox></td>
								<td colSpan="2"><asp:Button id="BtnUltimaHora" runat="server" Text="Ultima Hora"></asp:Button></td>
							</tr>
							<tr>
								<td>Estado</td>
								<td><asp:DropDownList id="ddEstado" runat="server">
										<asp:ListItem Value="6,7,8">Caducadas (todas)</asp:ListItem>
										<asp:ListItem Value="6">Caducada</asp:ListItem>
										<asp:ListItem Value="7">Caducada y Aplicada</asp:ListItem>
										<asp:ListItem Value="8">Caducada y Cancelada</asp:ListItem>
										<asp:ListItem Value="1,2,3,4,5,6,7,8">Todas</asp:ListItem>
									</asp:DropDownList></td>
								<td colSpan="2"><asp:Button id="BtnTodas" runat="server" Text="Consultar"></asp:Button></td>
							</tr>
							<tr>
								<td colSpan="4"><asp:Label id="lblErrores" runat="server" ForeColor="Red"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="4" align="middle">
									<asp:GridView id="dgResultados" runat="server" AutoGenerateColumns="False" Width="100%" Font-Names="Verdana" Font-Size="XSmall"
										CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
										<AlternatingRowStyle BackColor="#CCCCCC" />
										<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#006600" />
										<Columns>
											<asp:TemplateField HeaderText="Transaccion">
												<ItemTemplate>
													<asp:TextBox id="txtNumTransaccionPE" runat="server" ReadOnly="True" Width="60px" Text='<%# Eval("NumTransaccionPE") %>'></asp:TextBox>
												</ItemTemplate>
											</asp:TemplateField>
											<asp:BoundField DataField="Descripcion" HeaderText="Tipo" />
											<asp:TemplateField HeaderText="Estado">
												<ItemTemplate>
													<asp:TextBox id="txtEstado" runat="server" ReadOnly="True" Width="20px" Text='<%# Eval("Estado") %>'></asp:TextBox>
													<%# Eval("EstadoTransaccion") %>
												</ItemTemplate>
											</asp:TemplateField>
											<asp:BoundField DataField="Respuesta" HeaderText="Respuesta" />
											<asp:BoundField DataField="Fecha" HeaderText="Fecha" />
											<asp:BoundField DataField="NumMov" HeaderText="Movimiento" />
											<asp:BoundField DataField="PC" HeaderText="PC" />
											<asp:BoundField DataField="ProductoDesc" HeaderText="Producto" />
											<asp:BoundField DataField="Volumen" HeaderText="Volumen" />
											<asp:BoundField DataField="Monto" HeaderText="Monto" />
											<asp:TemplateField HeaderText="Cambiar a">
												<ItemTemplate>
													<asp:LinkButton id="btnOpcion1" runat="server" CommandName="Delete"></asp:LinkButton>
													<asp:Label id="lblOpcion1" runat="server" Visible="False"></asp:Label>
												</ItemTemplate>
											</asp:TemplateField>
											<asp:TemplateField HeaderText="Cambiar a">
												<ItemTemplate>
													<asp:LinkButton id="btnOpcion2" runat="server" CommandName="Update"></asp:LinkButton>
													<asp:Label id="lblOpcion2" runat="server" Visible="False"></asp:Label>
												</ItemTemplate>
											</asp:TemplateField>
										</Columns>
									</asp:GridView>
								</td>
							</tr>
						</table>
					</td>
				</tr>
			</table>
		</form>
	</body>
</html>
