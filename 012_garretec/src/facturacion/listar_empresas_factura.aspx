<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.listar_empresas_factura" %>
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<script>
		function submitbuscar(boton) { if (window.event && window.event.keyCode == 13) { window.event.returnValue = false; document.getElementById(boton).click(); } }
		</script>
		<style>.oculto { display: none; }</style>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" method="post" runat="server">
			<asp:Label id="lblEjecutar" runat="server"></asp:Label>
			<div class="oculto"><asp:TextBox id="CNumEmpresa" runat="server"></asp:TextBox><asp:TextBox id="CNumMov" runat="server"></asp:TextBox></div>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle"><asp:Label id="Titulo" runat="server">Empresas a Facturar</asp:Label></td>
				</tr>
				<tr>
					<td>
						<table class="TablaSecAzul" cellSpacing="0" align="center" width="100%">
							<tr bgColor="#000099">
								<td>Buscar Empresa</td>
								<td width="20%">Usuario: <asp:Label id="LUsuario" runat="server" CssClass="Labels"></asp:Label></td>
							</tr>
							<tr>
								<td colSpan="2">Razon Social, Nombre Corto o RFC:
									<asp:TextBox id="CBusqueda" runat="server" Columns="30"></asp:TextBox>
									<asp:Button id="BtnBuscar" runat="server" Text="Buscar"></asp:Button>&nbsp;
									<asp:Button id="BtnAlta" runat="server" Text="Nueva Empresa"></asp:Button></td>
							</tr>
						</table>
					</td>
				</tr>
				<tr>
					<td align="middle">
						<asp:DataGrid id="DatosEmpresa" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20" Width="95%" CellPadding="3" BorderWidth="1px" BorderStyle="Solid" BorderColor="#999999" GridLines="Vertical">
							<HeaderStyle Font-Bold="True" ForeColor="White" BackColor="#000099"></HeaderStyle>
							<PagerStyle Mode="NumericPages"></PagerStyle>
							<Columns>
								<asp:BoundColumn DataField="NumEmpresa" HeaderText="Num"></asp:BoundColumn>
								<asp:BoundColumn DataField="EstadoOper" ItemStyle-CssClass="oculto" HeaderStyle-CssClass="oculto"></asp:BoundColumn>
								<asp:BoundColumn DataField="Siglas" HeaderText="Nombre Corto"></asp:BoundColumn>
								<asp:BoundColumn DataField="RazonSocial" HeaderText="Razon Social"></asp:BoundColumn>
								<asp:BoundColumn DataField="RFC" HeaderText="RFC"></asp:BoundColumn>
								<asp:BoundColumn DataField="Direccion" HeaderText="Direccion"></asp:BoundColumn>
								<asp:BoundColumn DataField="TipoEmpresa" HeaderText="Tipo"></asp:BoundColumn>
								<asp:EditCommandColumn EditText="Facturar"></asp:EditCommandColumn>
								<asp:ButtonColumn Text="Editar" CommandName="Delete"></asp:ButtonColumn>
							</Columns>
						</asp:DataGrid>
					</td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
