Imports Xunit
Imports garretec

Public Class EncriptaTests
    <Fact>
    Public Sub QuitarCambioDeLineaDejaUnaLineaConLaInstruccionAlFinal()
        ' Both CRLF and a lone LF become one space. With an empty instruction nothing is appended.
        Assert.Equal("a b c", encripta.QuitarCambioDeLinea("a" & vbCrLf & "b" & vbLf & "c", ""))
        ' A non-empty instruction is appended after " SQL: ", and its own line break also turns
        ' into a space, hence the two spaces before From.
        Assert.Equal("Error SQL: Select *  From T", encripta.QuitarCambioDeLinea("Error", "Select *" & vbCrLf & " From T"))
    End Sub

    <Fact>
    Public Sub EncriptarEsFijoYDistingueLasClaves()
        Assert.Equal(encripta.encriptar("clave"), encripta.encriptar("clave"))
        Assert.NotEqual(encripta.encriptar("clave"), encripta.encriptar("Clave"))
        ' The result is exactly 40 uppercase hexadecimal characters.
        Assert.Matches("^[0-9A-F]{40}$", encripta.encriptar("clave"))
    End Sub
End Class
