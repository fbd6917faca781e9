Imports Xunit
Imports garretec

' Reglas de SQL Server en las que descansan las paginas, tal como las cumple la base de datos.
Public Class BaseDatosTests
    <Fact>
    Public Sub LasFechasDeTextoSeLeenEnElOrdenDeSetDateFormat()
        Dim Texto As String = Fechas.FechaHora(New Date(2026, 3, 7, 9, 5, 4))
        Assert.Equal(New Date(2026, 3, 7, 9, 5, 4), CDate(Consultar("Set DateFormat dmy Select F = Convert(datetime, @p0)", Texto).Rows(0)("F")))
        Assert.Equal(3, CInt(Consultar("Set DateFormat ymd Select M = Month(Convert(datetime, '2026/03/07'))").Rows(0)("M")))
    End Sub

    <Fact>
    Public Sub TopSumaDeTextosYComparacionSinMayusculas()
        Dim T = Consultar("Select Top 2 Liga = 'E' + Str(NumEs, 3) + isnull(Null + 'x', '-') From TEstaciones Where Siglas Like 'garr%' Order By NumEs")
        Assert.Equal(1, T.Rows.Count)
        Assert.Equal("E  1-", T.Rows(0)("Liga"))
    End Sub
End Class
