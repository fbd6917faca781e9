<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.reporte_ventas" EnableEventValidation="false" %>
<%@ Register TagPrefix="cc1" Namespace="MsgBox" Assembly="MsgBox" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
		<script type="text/javascript">
			// Pasa las posiciones de carga elegidas de una lista a la otra; al aceptar van todas las autorizadas.
			function Mover(de, a) {
				var o = document.getElementById(de), d = document.getElementById(a);
				for (var i = o.options.length - 1; i >= 0; i--)
					if (o.options[i].selected) { d.appendChild(o.options[i]); }
			}
			function SeleccionarAut() {
				var l = document.getElementById('PosCargaAut');
				if (l) for (var i = 0; i < l.options.length; i++) l.options[i].selected = true;
				return true;
			}
		</script>
	</HEAD>
	<body>
		<!--#include virtual="/garretec/comunes/arriba.asp"-->
		<form id="forma" name="forma" method="post" runat="server">
			<!--#include virtual="/garretec/comunes/session_garretec.asp"-->
			<cc1:MsgBox id="Mensaje" runat="server"></cc1:MsgBox>
			<input type="hidden" id="CRV" runat="server">
			<asp:TextBox id="CNumEs" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="ReportesSimplificados" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="ReportesCompletos" runat="server" Visible="False"></asp:TextBox>
			<asp:TextBox id="ReportesDiferencial" runat="server" Visible="False"></asp:TextBox>
			<table class="TablaPrincipal" align="center">
				<tr>
					<td align="middle" colSpan="2"><asp:Label id="Titulo" runat="server" Font-Bold="True">Reportes Generales</asp:Label></td>
				</tr>
				<tr>
					<td>Usuario: <asp:Label id="LUsuario" runat="server" Font-Bold="True"></asp:Label></td>
					<td>Base de Datos: <asp:LinkButton id="LBD" runat="server" CausesValidation="False"></asp:LinkButton></td>
				</tr>
				<tr>
					<td colSpan="2"><asp:Label id="LRazonSocialEs" runat="server" Font-Bold="True"></asp:Label>
						(<asp:Label id="LSiglasEs" runat="server"></asp:Label>) RFC: <asp:Label id="LRFCEs" runat="server"></asp:Label></td>
				</tr>
				<tr>
					<td vAlign="top">
						<asp:RadioButtonList id="TipoReporte" runat="server" AutoPostBack="True" CausesValidation="False">
							<asp:ListItem Value="0">Resumen de Gasolinera</asp:ListItem>
							<asp:ListItem Value="1">Conciliacion Tanques Dispensarios</asp:ListItem>
							<asp:ListItem Value="2">Recepciones en Tanques</asp:ListItem>
							<asp:ListItem Value="3">Reporte de Ventas en General</asp:ListItem>
							<asp:ListItem Value="4">Ventas por Posicion de Carga</asp:ListItem>
							<asp:ListItem Value="5">Totalizadores</asp:ListItem>
							<asp:ListItem Value="6">Cortes de Turno</asp:ListItem>
							<asp:ListItem Value="7">Bitacora General</asp:ListItem>
							<asp:ListItem Value="8">Listado de Empresas</asp:ListItem>
							<asp:ListItem Value="9">Movimientos Depurados</asp:ListItem>
							<asp:ListItem Value="10">Existencia en Tanques</asp:ListItem>
							<asp:ListItem Value="11">Exportar Ventas</asp:ListItem>
							<asp:ListItem Value="12">Ventas Archivos SAT</asp:ListItem>
							<asp:ListItem Value="13">Recepciones Archivos SAT</asp:ListItem>
							<asp:ListItem Value="14">Reporte de Facturas</asp:ListItem>
							<asp:ListItem Value="15">Clientes Principales</asp:ListItem>
							<asp:ListItem Value="16">Resumen Ventas por Producto</asp:ListItem>
							<asp:ListItem Value="17">Reporte por Posicion de Carga</asp:ListItem>
							<asp:ListItem Value="18">Documentos de Recepciones</asp:ListItem>
							<asp:ListItem Value="19">Ventas Diarias</asp:ListItem>
							<asp:ListItem Value="20">Resumen de Ventas con IEPS</asp:ListItem>
							<asp:ListItem Value="21">Resumen de Ventas Tipo Venta</asp:ListItem>
							<asp:ListItem Value="32">Reporte Mensual FE</asp:ListItem>
						</asp:RadioButtonList></td>
					<td vAlign="top">
						<asp:Panel id="PanelFechas" runat="server" Visible="False">
							<table>
								<tr>
									<td>Fecha Inicial:</td>
									<td><input type="text" id="CFechaInicial" runat="server" size="10">
										<asp:TextBox id="CHoraInicial" runat="server" Width="40px" MaxLength="4"></asp:TextBox>
										<asp:RequiredFieldValidator id="VFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="*" Display="Dynamic"></asp:RequiredFieldValidator>
										<asp:RequiredFieldValidator id="VHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="*" Display="Dynamic"></asp:RequiredFieldValidator>
										<asp:CompareValidator id="REFechaInicial" runat="server" ControlToValidate="CFechaInicial" ErrorMessage="Fecha incorrecta" Display="Dynamic" Operator="DataTypeCheck" Type="Date"></asp:CompareValidator>
										<asp:RegularExpressionValidator id="REHoraInicial" runat="server" ControlToValidate="CHoraInicial" ErrorMessage="Hora HHMM" Display="Dynamic" ValidationExpression="([01]\d|2[0-3])[0-5]\d"></asp:RegularExpressionValidator></td>
								</tr>
								<tr>
									<td>Fecha Final:</td>
									<td><input type="text" id="CFechaFinal" runat="server" size="10">
										<asp:TextBox id="CHoraFinal" runat="server" Width="40px" MaxLength="4"></asp:TextBox>
										<asp:RequiredFieldValidator id="VFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="*" Display="Dynamic"></asp:RequiredFieldValidator>
										<asp:RequiredFieldValidator id="VHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="*" Display="Dynamic"></asp:RequiredFieldValidator>
										<asp:CompareValidator id="REFechaFinal" runat="server" ControlToValidate="CFechaFinal" ErrorMessage="Fecha incorrecta" Display="Dynamic" Operator="DataTypeCheck" Type="Date"></asp:CompareValidator>
										<asp:RegularExpressionValidator id="REHoraFinal" runat="server" ControlToValidate="CHoraFinal" ErrorMessage="Hora HHMM" Display="Dynamic" ValidationExpression="([01]\d|2[0-3])[0-5]\d"></asp:RegularExpressionValidator></td>
								</tr>
								<tr>
									<td><asp:Label id="LHoraCorte" runat="server" Visible="False">Hora de Corte:</asp:Label></td>
									<td><asp:TextBox id="CHoraCorte" runat="server" Width="40px" MaxLength="4" Visible="False"></asp:TextBox>
										<asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="CHoraCorte" ErrorMessage="Hora HHMM" Display="Dynamic" ValidationExpression="([01]\d|2[0-3])[0-5]\d"></asp:RegularExpressionValidator></td>
								</tr>
							</table>
						</asp:Panel>
						<asp:Panel id="PanelFacturas" runat="server" Visible="False">
							<table>
								<tr>
									<td>Empresa Inicial:</td>
									<td><asp:TextBox id="CEmpresaInicial" runat="server" MaxLength="10"></asp:TextBox>
										<asp:RegularExpressionValidator id="REEmpresaInicial" runat="server" ControlToValidate="CEmpresaInicial" ErrorMessage="Siglas" Display="Dynamic" ValidationExpression="[\w\s\-\.&amp;]{0,10}"></asp:RegularExpressionValidator></td>
								</tr>
								<tr>
									<td>Empresa Final:</td>
									<td><asp:TextBox id="CEmpresaFinal" runat="server" MaxLength="10"></asp:TextBox>
										<asp:RegularExpressionValidator id="REEmpresaFinal" runat="server" ControlToValidate="CEmpresaFinal" ErrorMessage="Siglas" Display="Dynamic" ValidationExpression="[\w\s\-\.&amp;]{0,10}"></asp:RegularExpressionValidator></td>
								</tr>
								<tr>
									<td>Tipo de Factura:</td>
									<td><asp:CheckBoxList id="CTTFactura" runat="server"></asp:CheckBoxList></td>
								</tr>
								<tr>
									<td></td>
									<td><asp:CheckBoxList id="COtros" runat="server">
											<asp:ListItem Value="1">Incluir Canceladas</asp:ListItem>
										</asp:CheckBoxList></td>
								</tr>
							</table>
						</asp:Panel>
						<asp:Panel id="PanelConsumio" runat="server" Visible="False">
							Consumo mayor a:
							<asp:TextBox id="CConsumio" runat="server" Width="80px">0</asp:TextBox>
							<asp:RequiredFieldValidator id="VConsumio" runat="server" ControlToValidate="CConsumio" ErrorMessage="*" Display="Dynamic"></asp:RequiredFieldValidator>
							<asp:RangeValidator id="REConsumio" runat="server" ControlToValidate="CConsumio" ErrorMessage="Cantidad" Display="Dynamic" Type="Double" MinimumValue="0" MaximumValue="999999999"></asp:RangeValidator>
							<asp:CheckBox id="Checkbox1" runat="server" Visible="False"></asp:CheckBox>
						</asp:Panel>
						<asp:Panel id="PanelPosCarga" runat="server" Visible="False">
							Posicion de Carga:
							<asp:DropDownList id="PosCarga" runat="server"></asp:DropDownList>
						</asp:Panel>
						<asp:Panel id="PanelPosCargas" runat="server" Visible="False">
							<table>
								<tr>
									<td>Disponibles<br><asp:ListBox id="PosCargaDisp" runat="server" SelectionMode="Multiple" Rows="8"></asp:ListBox></td>
									<td><input type="button" value="&gt;&gt;" onclick="Mover('PosCargaDisp','PosCargaAut');"><br>
										<input type="button" value="&lt;&lt;" onclick="Mover('PosCargaAut','PosCargaDisp');"></td>
									<td>Seleccionadas<br><select id="PosCargaAut" name="PosCargaAut" multiple size="8"></select>
										<asp:RequiredFieldValidator id="RequiredFieldValidator1" runat="server" ControlToValidate="PosCargaAut" ErrorMessage="Seleccione las posiciones de carga" Display="Dynamic" Visible="False"></asp:RequiredFieldValidator></td>
								</tr>
							</table>
						</asp:Panel>
						<asp:Panel id="PanelDetallado" runat="server" Visible="False">
							<asp:CheckBox id="ChkDetallado" runat="server" Text="Detallado"></asp:CheckBox>
						</asp:Panel>
						<asp:Panel id="PanelVentas" runat="server" Visible="False">
							<asp:CheckBox id="RadioVentas" runat="server" Text="Todas las Ventas"></asp:CheckBox>
						</asp:Panel>
						<asp:Panel id="PanelGraficos" runat="server" Visible="False">
							<asp:RadioButtonList id="RIntervalosGraficos" runat="server" RepeatDirection="Horizontal"></asp:RadioButtonList>
							<asp:RadioButtonList id="RAgrupadoGraficos" runat="server" RepeatDirection="Horizontal"></asp:RadioButtonList>
							<asp:RadioButtonList id="RGraficaGraficos" runat="server" RepeatDirection="Horizontal"></asp:RadioButtonList>
						</asp:Panel>
						<asp:Panel id="PanelFE" runat="server" Visible="False">
							Mes:
							<asp:DropDownList id="ddMesFE" runat="server">
								<asp:ListItem Value="1">Enero</asp:ListItem>
								<asp:ListItem Value="2">Febrero</asp:ListItem>
								<asp:ListItem Value="3">Marzo</asp:ListItem>
								<asp:ListItem Value="4">Abril</asp:ListItem>
								<asp:ListItem Value="5">Mayo</asp:ListItem>
								<asp:ListItem Value="6">Junio</asp:ListItem>
								<asp:ListItem Value="7">Julio</asp:ListItem>
								<asp:ListItem Value="8">Agosto</asp:ListItem>
								<asp:ListItem Value="9">Septiembre</asp:ListItem>
								<asp:ListItem Value="10">Octubre</asp:ListItem>
								<asp:ListItem Value="11">Noviembre</asp:ListItem>
								<asp:ListItem Value="12">Diciembre</asp:ListItem>
							</asp:DropDownList>
							Año:
							<asp:DropDownList id="ddAnoFE" runat="server"></asp:DropDownList><br>
							<asp:Button id="btnDescargarArchivo" runat="server" Visible="False" CausesValidation="False"></asp:Button>
							<asp:Label id="lblArchivoTXT" runat="server" Visible="False"></asp:Label>
							<asp:Label id="lblArchivoTXT0" runat="server" Visible="False"></asp:Label>
							<asp:Label id="lblEjecutar" runat="server"></asp:Label>
						</asp:Panel>
					</td>
				</tr>
				<tr>
					<td align="middle" colSpan="2">
						<asp:Button id="BtnAceptar" runat="server" Text="Aceptar" OnClientClick="SeleccionarAut();"></asp:Button>&nbsp;
						<asp:Button id="BtnCancelar" runat="server" Text="Cancelar" CausesValidation="False" OnClientClick="window.location='/garretec/index.aspx'; return false;"></asp:Button></td>
				</tr>
			</table>
		</form>
	</body>
</HTML>
