' Stand-in for the COM object Scripting.FileSystemObject (no COM under Mono), written for this
' project from its callers: CreateTextFile and the TextStream's Write, WriteLine and Close, over
' System.IO. VB's CreateObject("Scripting.FileSystemObject") finds it by its ProgId.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    ' Crea (o reemplaza) el archivo de texto, en ANSI como lo hace el objeto de Windows.
    Public Function CreateTextFile(ByVal Archivo As String, Optional ByVal Sobrescribir As Boolean = True) As TextStream
        Return New TextStream(New StreamWriter(Archivo, False, Encoding.GetEncoding(1252)))
    End Function
End Class

Public Class TextStream
    Private ReadOnly Escritor As StreamWriter

    Friend Sub New(ByVal Escritor As StreamWriter)
        Me.Escritor = Escritor
    End Sub

    Public Sub Write(ByVal Texto As Object)
        Escritor.Write(Texto)
    End Sub

    Public Sub WriteLine(Optional ByVal Texto As Object = "")
        Escritor.Write(Texto)
        Escritor.Write(vbCrLf)
    End Sub

    Public Sub Close()
        Escritor.Close()
    End Sub
End Class
