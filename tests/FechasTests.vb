Imports Xunit
Imports garretec

Public Class FechasTests
    ''' <summary>
    ''' Every component except the year has a single digit, so the expected strings check zero
    ''' padding, and the 120 milliseconds check the three-digit fractional part.
    ''' </summary>
    Private ReadOnly Fecha As New Date(2026, 3, 7, 9, 5, 4, 120)

    <Fact>
    Public Sub LasFechasSalenDiaMesAnoParaSetDateFormatDmy()
        Assert.Equal("07/03/2026 09:05:04", Fechas.FechaHora(Fecha))
        Assert.Equal("07/03/2026 09:05:04.120", Fechas.FechaHoraMinutosSegundos(Fecha))
        ' Ano, Mes and Dia joined give "20260307", so each returns a zero-padded text piece of a
        ' yyyyMMdd stamp.
        Assert.Equal("2026" & "03" & "07", Fechas.Ano(Fecha) & Fechas.Mes(Fecha) & Fechas.Dia(Fecha))
    End Sub

    <Fact>
    Public Sub LasFechasDeLosArchivosTienenSuFormato()
        Assert.Matches("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}\.\d{2}$", Fechas.FechaDentro())
        Assert.Matches("^" & Format(Now, "yyyyMMdd") & "\d{6}$", Fechas.FechaGeneracion())
    End Sub

    <Fact>
    Public Sub LasHorasPasanDeCuatroACincoCaracteres()
        Assert.Equal("1305", Fechas.Hora4("13:05"))
        ' A one-digit hour is padded: "9:05" becomes "0905", and "905" below becomes "09:05".
        Assert.Equal("0905", Fechas.Hora4("9:05"))
        Assert.Equal("13:05", Fechas.Hora5("1305"))
        Assert.Equal("09:05", Fechas.Hora5("905"))
    End Sub

    <Fact>
    Public Sub LaFacturacionEmpiezaElPrimerDiaDelMes()
        Assert.Equal(New Date(Now.Year, Now.Month, 1), CDate(Fechas.FechaFacturacionInicial()))
    End Sub
End Class
