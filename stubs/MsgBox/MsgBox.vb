' Stand-in for the third-party MsgBox web control (MsgBox.MsgBox), written for this project from
' its callers: ShowMessage, ShowConfirmation(text, key, post back on yes, post back on no) and the
' YesChoosed / NoChoosed events raised on the post-back that the chosen button sends. The dialog
' opens once the page has loaded, so that the post-back carries the whole form.
Imports System.Web
Imports System.Web.UI

Namespace MsgBox
    Public Class MsgBox
        Inherits System.Web.UI.WebControls.WebControl
        Implements IPostBackEventHandler

        Public Event YesChoosed(ByVal sender As Object, ByVal Key As String)
        Public Event NoChoosed(ByVal sender As Object, ByVal Key As String)

        Private Texto As String
        Private Llave As String
        Private Confirmar, PostSi, PostNo As Boolean

        Public Sub ShowMessage(ByVal Message As String)
            Texto = Message
            Confirmar = False
        End Sub

        Public Sub ShowConfirmation(ByVal Message As String, ByVal Key As String, ByVal PostBackOnYes As Boolean, ByVal PostBackOnNo As Boolean)
            Texto = Message
            Llave = Key
            Confirmar = True
            PostSi = PostBackOnYes
            PostNo = PostBackOnNo
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            If eventArgument.StartsWith("Y:") Then RaiseEvent YesChoosed(Me, eventArgument.Substring(2))
            If eventArgument.StartsWith("N:") Then RaiseEvent NoChoosed(Me, eventArgument.Substring(2))
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            If Texto Is Nothing Then Return
            Dim js As String = HttpUtility.JavaScriptStringEncode(Texto)
            writer.Write("<div id=""" & ClientID & """ class=""MsgBox"">" & HttpUtility.HtmlEncode(Texto) & "</div><script type=""text/javascript"">window.addEventListener('load', function () {")
            If Not Confirmar Then
                writer.Write("alert('" & js & "');")
            Else
                Dim Si As String = If(PostSi, Page.ClientScript.GetPostBackEventReference(Me, "Y:" & Llave), "")
                Dim No As String = If(PostNo, Page.ClientScript.GetPostBackEventReference(Me, "N:" & Llave), "")
                writer.Write("if (confirm('" & js & "')) {" & Si & "} else {" & No & "}")
            End If
            writer.Write("});</script>")
        End Sub
    End Class
End Namespace
