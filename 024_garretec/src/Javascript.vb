Imports Microsoft.VisualBasic
Imports System
Imports System.Web.UI

Public Module Javascript
    ' Pone el cursor en el control al cargar la pagina.
    Public Sub SetFocusControl(ByVal IdControl As String, ByVal Pagina As Page)
        Dim Control As Control = Pagina.FindControl(IdControl)
        ' When no server control matches, the given id is used as written; the script does nothing
        ' if the element is missing.
        Dim Id As String = If(Control Is Nothing, IdControl, Control.ClientID)
        ' One key per page: a second call in the same request adds no second script.
        Pagina.ClientScript.RegisterStartupScript(GetType(Javascript), "SetFocus", _
            "var c = document.getElementById('" & Id & "'); if (c) c.focus();", True)
    End Sub
End Module
