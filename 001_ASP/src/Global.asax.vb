' Reads the database and SQL server names from the local machine registry and publishes them as
' shared settings. Application start sets only NombreBD and ServidorSQL. Each session start
' rewrites the Application entries: two connection strings, an ODBC-style string and folder paths.
' Leer is the one registry reader both events use.
Imports System.Web.SessionState
Imports System.Web.Security
Imports Microsoft.Win32

Namespace ASP
Public Class global_asax
    Inherits System.Web.HttpApplication

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Se desencadena al iniciarse la aplicación
        ' El servicio web lee la base de datos de Variables antes de que una pagina abra sesion.
        NombreBD = Leer("BaseDatos").ToUpper()
        ServidorSQL = Leer("ServidorSQL")

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Se desencadena cuando se cierra la aplicación

    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Se desencadena al producirse un error

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Se desencadena al iniciarse la sesión
        Application("BD") = Leer("BaseDatos").ToUpper()
        NombreBD = Application("BD")
        ' BD_FEC reads the same registry value as BD, so both connection strings target the same
        ' catalog.
        Application("BD_FEC") = Leer("BaseDatos").ToUpper()
        Application("Usuario") = "SQLAdmin"
        Application("Password") = "YOUR_DB_PASSWORD"
        Application("Servidor") = Leer("ServidorSQL")
        ServidorSQL = Application("Servidor")
        Application("PaginaError") = "/garretec/comunes/error.aspx"
        ' Built by plain concatenation, so an empty registry value leaves the data source or
        ' catalog empty.
        Application("Conexion") = "data source=" + Application("Servidor") + ";initial catalog=" + Application("BD") + _
                ";persist security info=True;password=" + Application("Password") + ";user id=" + Application("Usuario") + ";packet size=4096; Connect Timeout=120"

        Application("ConexionFEC") = "data source=" + Application("Servidor") + ";initial catalog=" + Application("BD_FEC") + _
                ";persist security info=True;password=" + Application("Password") + ";user id=" + Application("Usuario") + ";packet size=4096; Connect Timeout=120"
        Application("ConexionAsp") = "driver={SQL Server};server=" + Application("Servidor") + ";uid=" + Application("Usuario") _
                                    + ";pwd=" + Application("Password") + ";database=" + Application("BD") + ""
        Application("FolderFacturas") = "/garretec/temporales/"
        ' "> ''" is true for any non-empty string, so a missing or empty value falls back to the
        ' default folder. The registry is read twice here.
        Application("FolderArchivosGARRETEC") = If(Leer("FolderArchivosGARRETEC") > "", Leer("FolderArchivosGARRETEC"), "c:\controlvolumetrico\")
        Application("FolderGraficos") = "/garretec/temporales/graficos/"
    End Sub

    ''' <summary>
    ''' Opens the subkey read-only. A non-string value makes DirectCast throw, and Finally still
    ''' closes the key.
    ''' </summary>
    Function Leer(ByVal NombreClave As String) As String
        Dim regKey As RegistryKey
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\VELLARO\VELLARO\")
        Leer = ""
        If Not IsNothing(regKey) Then
            Try
                Leer = DirectCast(regKey.GetValue(NombreClave, ""), String)
            Finally
                regKey.Close()
            End Try
        End If
    End Function


    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Se desencadena cuando finaliza la sesión

    End Sub

End Class
End Namespace
