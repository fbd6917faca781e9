Imports Xunit

Public Class ErrorTests
    <Fact>
    Public Sub LaPaginaDeErrorMuestraNumeroReferenciaYError()
        ' The query parameters back, err, ref and error drive the history.go step, the error
        ' number, the reference and the description.
        Dim Html As String = Cliente().GetStringAsync(Url & "/comunes/error.aspx?back=-1&err=3&ref=x&error=y").Result
        Dim T As String = Texto(Html)
        Assert.Contains("Error numero 3", T)
        Assert.Matches("Ocurrio un Error.* x .*Descripcion del error:.* y ", T)
        Assert.Contains("history.go(-1)", Html)
    End Sub

    <Fact>
    Public Sub LaPaginaDeErrorSeparaLaInstruccionSQLYReconoceLaConexion()
        ' The message is built with QuitarCambioDeLinea, so the page receives text plus " SQL: "
        ' plus the instruction and has to split them again.
        Dim Error1 As String = Uri.EscapeDataString(garretec.encripta.QuitarCambioDeLinea("Fallo" & vbCrLf & "grave", "Select 1"))
        Dim Html As String = Cliente().GetStringAsync(Url & "/comunes/error.aspx?back=-2&err=0&error=" & Error1).Result
        ' err=0 makes the page show the database connection message.
        Assert.Contains("No se pudo conectar con la Base de Datos", Html)
        ' The part before the SQL marker goes to LError, with its line break already turned into a
        ' space; the instruction goes to LSQL.
        Assert.Matches("id=""LError""[^>]*>Fallo grave</span>", Html)
        Assert.Matches("id=""LSQL""[^>]*>Select 1</span>", Html)
        Assert.Contains("history.go(-2)", Html)
    End Sub
End Class
