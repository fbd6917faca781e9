<%@ Page Language="vb" AutoEventWireup="false" Inherits="garretec.clean" %>
<HTML>
	<HEAD>
		<!--#include virtual="/garretec/comunes/title.asp"-->
	</HEAD>
	<body>
		<form id="forma" method="post" runat="server">
		</form>
	</body>
</HTML>
