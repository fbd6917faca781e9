Imports System.Data
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' Acceso al programa en marcha (build/start.sh) y a su base de datos para las pruebas.
Public Module Sitio
    Public ReadOnly Url As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("WEB_PORT"), "8080") & "/garretec"
    Public ReadOnly Conexion As String = "data source=127.0.0.1," & If(Environment.GetEnvironmentVariable("SQL_PORT"), "14330") & _
        ";initial catalog=GARRETEC;user id=SQLAdmin;password=YOUR_DB_PASSWORD"

    ' Usuario de database/02_catalogos.sql, con todas las opciones.
    Public Const Usuario As String = "admin"
    Public Const Clave As String = "admin"

    ' Un cliente con su propia sesion (cookies) que no sigue las redirecciones.
    Public Function Cliente() As HttpClient
        Dim Manejador As New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}
        Return New HttpClient(Manejador) With {.Timeout = TimeSpan.FromMinutes(5)}
    End Function

    ' Entra con el usuario en la pagina de inicio, como el navegador manda su forma, y abre la
    ' pagina (ruta bajo /garretec) con esa sesion.
    Public Function Entrar(ByVal C As HttpClient, ByVal Pagina As String, Optional ByVal ClaveUsada As String = Clave, Optional ByVal UsuarioUsado As String = Usuario) As HttpResponseMessage
        IniciarSesion(C, ClaveUsada, UsuarioUsado)
        Return C.GetAsync(Url & Pagina).Result
    End Function

    ' La forma de garretec.aspx enviada; responde a donde sigue o la misma pagina con su mensaje.
    Public Function IniciarSesion(ByVal C As HttpClient, Optional ByVal ClaveUsada As String = Clave, Optional ByVal UsuarioUsado As String = Usuario, Optional ByVal NumEs As String = "1") As HttpResponseMessage
        Dim Html As String = C.GetStringAsync(Url & "/garretec.aspx").Result
        Return Enviar(C, "/garretec.aspx", Html, Pares("CSobreNombre", UsuarioUsado, "CClave", ClaveUsada, "NumEs", NumEs))
    End Function

    ' Campos de la forma de Html tal como los manda el navegador: ocultos, de texto, marcados y la
    ' opcion elegida de cada lista.
    Public Function Campos(ByVal Html As String) As Dictionary(Of String, String)
        Dim D As New Dictionary(Of String, String)
        For Each M As Match In Regex.Matches(Html, "<input[^>]*>", RegexOptions.IgnoreCase)
            Dim Nombre As String = Atributo(M.Value, "name"), Tipo As String = Atributo(M.Value, "type").ToLower()
            If Nombre = "" OrElse Tipo = "submit" OrElse Tipo = "button" OrElse Tipo = "image" Then Continue For
            If (Tipo = "checkbox" OrElse Tipo = "radio") AndAlso Not M.Value.Contains("checked") Then Continue For
            D(WebUtility.HtmlDecode(Nombre)) = If((Tipo = "checkbox" OrElse Tipo = "radio") AndAlso Atributo(M.Value, "value") = "", "on", WebUtility.HtmlDecode(Atributo(M.Value, "value")))
        Next
        For Each M As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            Dim Opcion As Match = Regex.Match(M.Groups(2).Value, "<option[^>]*selected[^>]*value=""([^""]*)""|<option[^>]*value=""([^""]*)""[^>]*selected")
            If Not Opcion.Success Then Opcion = Regex.Match(M.Groups(2).Value, "<option[^>]*value=""([^""]*)""")
            If Opcion.Success Then D(M.Groups(1).Value) = WebUtility.HtmlDecode(Opcion.Groups(1).Value & Opcion.Groups(2).Value)
        Next
        Return D
    End Function

    Private Function Atributo(ByVal Etiqueta As String, ByVal Nombre As String) As String
        Dim M As Match = Regex.Match(Etiqueta, "\s" & Nombre & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(M.Success, M.Groups(1).Value, "")
    End Function

    ' Manda la forma de Html a la pagina (ruta bajo /garretec) con los cambios; un cambio Nothing
    ' quita el campo.
    Public Function Enviar(ByVal C As HttpClient, ByVal Pagina As String, ByVal Html As String, ByVal Cambios As Dictionary(Of String, String)) As HttpResponseMessage
        Dim D As Dictionary(Of String, String) = Campos(Html)
        For Each K As String In Cambios.Keys
            If Cambios(K) Is Nothing Then D.Remove(K) Else D(K) = Cambios(K)
        Next
        Return C.PostAsync(Url & Pagina, New FormUrlEncodedContent(D)).Result
    End Function

    ' Los cambios como pares nombre, valor, nombre, valor...
    Public Function Pares(ByVal ParamArray Valores() As String) As Dictionary(Of String, String)
        Dim D As New Dictionary(Of String, String)
        For i As Integer = 0 To Valores.Length - 1 Step 2
            D(Valores(i)) = Valores(i + 1)
        Next
        Return D
    End Function

    Public Function Texto(ByVal Html As String) As String
        Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(Html, "<[^>]*>", " "), "\s+", " "))
    End Function

    ' Corre T-SQL en la base de datos; los parametros van como @p0, @p1...
    Public Function Ejecutar(ByVal Sql As String, ByVal ParamArray Valores() As Object) As Integer
        Using Conn As New SqlConnection(Conexion)
            Conn.Open()
            Return Comando(Conn, Sql, Valores).ExecuteNonQuery()
        End Using
    End Function

    Public Function Consultar(ByVal Sql As String, ByVal ParamArray Valores() As Object) As DataTable
        Dim Tabla As New DataTable()
        Using Conn As New SqlConnection(Conexion)
            Conn.Open()
            Tabla.Load(Comando(Conn, Sql, Valores).ExecuteReader())
        End Using
        Return Tabla
    End Function

    Private Function Comando(ByVal Conn As SqlConnection, ByVal Sql As String, ByVal Valores() As Object) As SqlCommand
        Dim Cmd As New SqlCommand(Sql, Conn)
        For i As Integer = 0 To Valores.Length - 1
            Cmd.Parameters.AddWithValue("@p" & i, Valores(i))
        Next
        Return Cmd
    End Function
End Module
