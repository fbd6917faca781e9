<table width="100%" cellspacing="0" cellpadding="2"><tr>
<td><font face="Verdana" size="2"><b>GARRETEC</b></font></td>
<td align="right"><font face="Verdana" size="1"><a href="/garretec/index.aspx">Inicio</a> | <a href="/garretec/garretec.aspx?abandon=1">Salir</a></font></td>
</tr></table>
