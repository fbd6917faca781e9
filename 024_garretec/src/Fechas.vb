Imports Microsoft.VisualBasic
Imports System

Public Module Fechas
    ' Fecha y hora como texto dia/mes/año, el orden que leen las consultas con Set DateFormat dmy.
    Public Function FechaHora(ByVal Fecha As Object) As String
        Return Format(CDate(Fecha), "dd/MM/yyyy HH:mm:ss")
    End Function

    ' Igual que FechaHora, con los milisegundos, para no perder el ultimo registro de un rango.
    Public Function FechaHoraMinutosSegundos(ByVal Fecha As Object) As String
        Return Format(CDate(Fecha), "dd/MM/yyyy HH:mm:ss.fff")
    End Function

    ' Fecha de generacion que va dentro de cada renglon de los archivos de control volumetrico,
    ' con el formato de Convert(Char(22), Fecha, 21).
    Public Function FechaDentro() As String
        Return Format(Now, "yyyy-MM-dd HH:mm:ss.ff")
    End Function

    ' Año, mes, dia (caracteres 1-4, 5-6, 7-8) y hora de generacion de un archivo.
    Public Function FechaGeneracion() As String
        Return Format(Now, "yyyyMMddHHmmss")
    End Function

    ' Primer dia del mes en curso: la fecha de emision mas antigua que acepta una factura.
    Public Function FechaFacturacionInicial() As String
        Return FormatDateTime(DateSerial(Year(Now), Month(Now), 1), DateFormat.ShortDate)
    End Function

    Public Function Ano(ByVal Fecha As Date) As String
        Return Format(Fecha, "yyyy")
    End Function

    Public Function Mes(ByVal Fecha As Date) As String
        Return Format(Fecha, "MM")
    End Function

    Public Function Dia(ByVal Fecha As Date) As String
        Return Format(Fecha, "dd")
    End Function

    ' "13:05" o "1:05 PM" a las cuatro cifras "1305" que capturan las paginas.
    Public Function Hora4(ByVal Hora As String) As String
        Return Format(CDate(Hora), "HHmm")
    End Function

    ' Las cuatro cifras "1305" a "13:05".
    Public Function Hora5(ByVal Hora As String) As String
        Dim Cifras As String = Right("0000" & Trim(Hora & ""), 4)
        Return Left(Cifras, 2) & ":" & Right(Cifras, 2)
    End Function
End Module
