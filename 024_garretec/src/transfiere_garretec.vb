Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data.SqlClient

Public Module transfiere_garretec

''-----------------------------------------------------------------------------------------
''Transferir ExistenciasTanques
''-----------------------------------------------------------------------------------------
    Public Function TransferirExistenciasTanques(ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim Generales As Array
        Dim Contenido As String
        Dim cmd As New SqlCommand()
        Dim Cnx As System.Data.SqlClient.SqlConnection
        Dim ar As System.IO.StreamReader
        Dim Qry As String = ""
        Dim strConexion As String

        strConexion = StrConexionSql
        ' The file is opened before the Try, so a missing file throws to the caller before any
        ' connection is made.
        ar = File.OpenText(Serve.MapPath(Folder) & "\ExistenciasTanques.txt")
        Contenido = ""
        ' The connection is opened only to check that the database answers; if opening fails, the
        ' function returns "0".
        Try
            Cnx = New SqlConnection(strConexion)
            Cnx.Open()
            cmd.Connection = Cnx
        Catch
            ar.Close()
            If Cnx IsNot Nothing Then Cnx.Close()
            Return "0"
        End Try
        ' Rewinds, then appends each line after a <br> tag, so lines a, b and c come back as
        ' <br>a<br>b<br>c.
        ar.BaseStream.Seek(0, SeekOrigin.Begin)
        While ar.Peek > -1
            Try
                Contenido = Contenido & "<br>" & ar.ReadLine
                ' Generales gets the comma-split of all text read so far, redone on each line.
                Generales = Split(Contenido, ",")
            Catch
                ar.Close()
                Cnx.Close()
                ' The String return type turns -1 into "-1".
                Return -1
            End Try
        End While
        ' Both the reader and the connection are closed before the text is returned.
        ar.Close()
        Cnx.Close()
        Return Contenido   'Datos a Retornar
    End Function

''-----------------------------------------------------------------------------------------
''Transferir EstadosTanques
''-----------------------------------------------------------------------------------------
    Public Function TransferirEstadosTanques(ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        ' Returns "0" for every input.
        TransferirEstadosTanques = "0"
    End Function

''-----------------------------------------------------------------------------------------
''Transferir RecepcionesTanques
''-----------------------------------------------------------------------------------------
    Public Function TransferirRecepcionesTanques(ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        ' Returns "0" for every input, as TransferirEstadosTanques does.
        TransferirRecepcionesTanques = "0"
    End Function
End Module
