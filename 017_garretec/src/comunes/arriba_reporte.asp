<table width="100%" cellspacing="0" cellpadding="2"><tr>
<td align="right"><font face="Verdana" size="1"><a href="javascript:window.print()">Imprimir</a> | <a href="javascript:window.close()">Cerrar</a></font></td>
</tr></table>
