' Pagina de error (comunes/error.aspx): recibe en la liga back (paginas a regresar), err (numero
' del punto donde fallo; 0 es la conexion a la base de datos), ref (referencia) y error (la
' descripcion, con la instruccion SQL despues de encripta.SeparadorSQL).
Public Class _error
    Inherits System.Web.UI.Page

    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents LError As System.Web.UI.WebControls.Label
    Protected WithEvents LSQL As System.Web.UI.WebControls.Label

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Numero As String = Request("err") & ""
        Dim Texto As String = Request("error") & ""
        Dim Posicion As Integer = InStr(Texto, SeparadorSQL)
        Label1.Text = If(Numero = "0", "No se pudo conectar con la Base de Datos", "Error numero " & Server.HtmlEncode(Numero))
        Label2.Text = Server.HtmlEncode(Request("ref") & "")
        Label3.Text = "Descripcion del error:"
        Label4.Text = "<a href=""javascript:history.go(" & Val(Request("back") & "") & ")"">Regresar</a>"
        If Posicion > 0 Then
            LError.Text = Server.HtmlEncode(Left(Texto, Posicion - 1))
            LSQL.Text = Server.HtmlEncode(Mid(Texto, Posicion + Len(SeparadorSQL)))
        Else
            LError.Text = Server.HtmlEncode(Texto)
        End If
    End Sub
End Class
