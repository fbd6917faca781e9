Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Acceso al programa en marcha (build/start.sh) para las pruebas de paginas.
Public Module Sitio
    Public ReadOnly Url As String = If(Environment.GetEnvironmentVariable("GARRETEC_URL"), "http://127.0.0.1:8080/garretec")

    ' Un cliente con su propia sesion (cookies) que no sigue las redirecciones.
    Public Function Cliente() As HttpClient
        Dim Manejador As New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}
        Return New HttpClient(Manejador) With {.Timeout = TimeSpan.FromMinutes(5)}
    End Function

    Public Function Texto(ByVal Html As String) As String
        Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(Html, "<[^>]*>", " "), "\s+", " "))
    End Function
End Module
