<table width="100%" cellspacing="0" cellpadding="2"><tr>
<td><font face="Verdana" size="1"><a href="/garretec/index.aspx">Inicio</a></font></td>
</tr></table>
