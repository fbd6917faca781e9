' Stand-in for the COM class Scripting.FileSystemObject (and its TextStream), written for this
' project from its callers: CreateTextFile(path) and, on the stream, Write, WriteLine and Close,
' over System.IO. VB's CreateObject("Scripting.FileSystemObject") finds it by its ProgId.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting
    <ProgId("Scripting.FileSystemObject"), ComVisible(True)>
    Public Class FileSystemObject
        ' Creates (or replaces) the file, as CreateTextFile(path) does with overwrite by default.
        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            If Not Overwrite AndAlso File.Exists(FileName) Then Throw New IOException("File already exists: " & FileName)
            Return New TextStream(New StreamWriter(FileName, False, New System.Text.UTF8Encoding(False)))
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function
    End Class

    <ComVisible(True)>
    Public Class TextStream
        Private ReadOnly Escritor As StreamWriter

        Friend Sub New(ByVal W As StreamWriter)
            Escritor = W
        End Sub

        Public Sub Write(ByVal Text As Object)
            Escritor.Write(Convert.ToString(Text))
        End Sub

        ' Lines end in CR LF, as the COM class writes them.
        Public Sub WriteLine(Optional ByVal Text As Object = "")
            Escritor.Write(Convert.ToString(Text) & vbCrLf)
        End Sub

        Public Sub Close()
            Escritor.Close()
        End Sub
    End Class
End Namespace
