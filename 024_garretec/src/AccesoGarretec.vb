Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient

' Inicio de sesion y privilegios de los usuarios de GARRETEC (TUsuariosGarretec, TOpcionesAut).
Public Class AccesoGarretec
    Private Numero As String = ""
    Private Nombre As String = ""

    ' Numero del usuario validado; vacio si la clave o el sobrenombre no coinciden.
    Public ReadOnly Property NumUsuarioGARRETEC() As String
        Get
            Return Numero
        End Get
    End Property

    Public ReadOnly Property SobreNombre() As String
        Get
            Return Nombre
        End Get
    End Property

    Public Sub ValidarUsuarioGARRETEC(ByVal Conexion As String, ByVal SobreNombreUsuario As String, ByVal Clave As String, ByVal NumEs As Integer)
        Numero = ""
        Nombre = ""
        Try
            Using Conn As New SqlConnection(Conexion)
                Conn.Open()
                Dim Cmd As New SqlCommand("Select NumUsuarioGarretec, SobreNombre From TUsuariosGarretec Where SobreNombre = @SobreNombre and Clave = @Clave", Conn)
                Cmd.Parameters.AddWithValue("@SobreNombre", SobreNombreUsuario & "")
                Cmd.Parameters.AddWithValue("@Clave", encriptar(Clave & ""))
                Using Lector As SqlDataReader = Cmd.ExecuteReader()
                    If Lector.Read() Then
                        Numero = CStr(Lector("NumUsuarioGarretec"))
                        Nombre = Trim(CStr(Lector("SobreNombre")))
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Sin conexion el usuario queda sin validar y la pagina lo regresa al inicio.
        End Try
    End Sub

    ' 1 si el usuario tiene la opcion, -1 si no la tiene, 0 si no se pudo consultar (Err queda
    ' con la descripcion del error).
    Public Function Permiso(ByVal Conexion As String, ByVal NumUsuario As Integer, ByVal Opcion As Integer) As Integer
        Dim Descripcion As String
        Try
            Using Conn As New SqlConnection(Conexion)
                Conn.Open()
                Dim Cmd As New SqlCommand("Select Count(*) From TOpcionesAut Where NumUsuario = @NumUsuario and Opcion = @Opcion", Conn)
                Cmd.Parameters.AddWithValue("@NumUsuario", NumUsuario)
                Cmd.Parameters.AddWithValue("@Opcion", Opcion)
                Return If(CInt(Cmd.ExecuteScalar()) > 0, 1, -1)
            End Using
        Catch ex As Exception
            Descripcion = ex.Message
        End Try
        ' Al salir del Catch, Visual Basic limpia Err: la descripcion se pone despues.
        Err.Description = Descripcion
        Return 0
    End Function
End Class
