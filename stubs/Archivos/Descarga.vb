' Stand-in for the outside download program that the pages open as
' /garretec/radecexe/wfm.dll/Archivo?archivo=<path> (also covesexe and SelvotoExe): it sends the
' named file as an attachment. Only files inside the web application's folder are sent.
Imports System.IO
Imports System.Web

Namespace Archivos
    Public Class Descarga
        Implements IHttpHandler

        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim Nombre As String = context.Request.QueryString("archivo") & ""
            Dim Ruta As String = Path.GetFullPath(Nombre.Replace("\", "/"))
            Dim Raiz As String = Path.GetFullPath(context.Request.PhysicalApplicationPath).TrimEnd("/"c) & "/"
            If Not Ruta.StartsWith(Raiz) OrElse Not File.Exists(Ruta) Then
                context.Response.StatusCode = 404
                context.Response.Write("Archivo no encontrado")
                Return
            End If
            context.Response.ContentType = "application/octet-stream"
            context.Response.AddHeader("Content-Disposition", "attachment; filename=" & Path.GetFileName(Ruta))
            context.Response.WriteFile(Ruta)
        End Sub
    End Class
End Namespace
