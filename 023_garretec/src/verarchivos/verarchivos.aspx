<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.verarchivos" %>
<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<HTML>
	<HEAD>
		<LINK href="/garretec/css/Estilo1.css" rel="stylesheet"></LINK>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<form id="forma" name="forma" method="post" runat="server">
		</form>
	</body>
</HTML>
