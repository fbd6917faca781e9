<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.corte_turno2" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet">
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:label id="Titulo" runat="server">Corte de Turno</asp:label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:label id="LUsuario" runat="server" CssClass="Labels"></asp:label></td>
				</tr>
				<tr>
					<td>Fecha Inicial: <asp:textbox id="CFechaInicial" runat="server" ReadOnly="True" Width="150px"></asp:textbox></td>
				</tr>
				<tr>
					<td align="middle">
						<asp:datagrid id="DatosPosCargas" runat="server" AutoGenerateColumns="False" Width="95%" Font-Names="Verdana"
							Font-Size="XSmall" HorizontalAlign="Center" CellPadding="3">
							<HeaderStyle Font-Bold="True" HorizontalAlign="Center" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<ItemStyle HorizontalAlign="Center"></ItemStyle>
							<Columns>
								<asp:BoundColumn DataField="NumPosCarga" HeaderText="PC"></asp:BoundColumn>
								<asp:BoundColumn DataField="Descripcion" HeaderText="Descripcion"></asp:BoundColumn>
								<asp:BoundColumn DataField="Volumen" HeaderText="Volumen"></asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" HeaderText="Monto" DataFormatString="{0:c}"></asp:BoundColumn>
								<asp:BoundColumn DataField="Monto" Visible="False"></asp:BoundColumn>
								<asp:BoundColumn DataField="FechaMenor" HeaderText="Desde" DataFormatString="{0:dd/MM/yyyy HH:mm:ss}"></asp:BoundColumn>
							</Columns>
						</asp:datagrid></td>
				</tr>
				<tr>
					<td align="middle">Volumen Total: <asp:textbox id="CVolumenTotal" runat="server" ReadOnly="True" Width="120px">0</asp:textbox>&nbsp;
						Monto Total: <asp:textbox id="CMontoTotal" runat="server" ReadOnly="True" Width="120px">0</asp:textbox></td>
				</tr>
				<tr>
					<td align="middle">Descripcion: <asp:textbox id="CDescripcion" runat="server" MaxLength="60" Width="300px"></asp:textbox>
						<asp:requiredfieldvalidator id="VDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Capture la descripcion del corte" Display="Dynamic">*</asp:requiredfieldvalidator>
						<asp:regularexpressionvalidator id="REDescripcion" runat="server" ControlToValidate="CDescripcion" ErrorMessage="Descripcion de hasta 60 caracteres" ValidationExpression="[^<>]{1,60}" Display="Dynamic">*</asp:regularexpressionvalidator></td>
				</tr>
				<tr>
					<td align="middle"><asp:button id="BtnAplicarCorte" runat="server" Text="Aplicar Corte"></asp:button>&nbsp;
						<asp:button id="BtnReporteInicial" runat="server" Text="Reporte Inicial" CausesValidation="False"></asp:button>&nbsp;
						<asp:button id="BtnAtras" runat="server" Text="Atras" CausesValidation="False"></asp:button>&nbsp;
						<asp:button id="BtnCancela" runat="server" Text="Cancelar" CausesValidation="False"></asp:button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
