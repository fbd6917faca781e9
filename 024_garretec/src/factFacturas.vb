Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient

' Transacciones con el programa de facturacion electronica (TTransaccionesFacturaElectronica).
' Estado: 0 pendiente, 1 en proceso, 2 terminada, 3 con error, 8 inactiva interna.
Public Class factFacturas
    ''' <summary>
    ''' Shared by the instance's methods. Abrir creates it from the first connection string it
    ''' receives and reopens it whenever it is not open; later connection strings are ignored while
    ''' it exists.
    ''' </summary>
    Public objConn As SqlConnection

    ' Segundos que se espera la respuesta del programa de facturacion electronica.
    Public SegundosEspera As Integer = 30

    ''' <summary>
    ''' HuboError stays False only for a transaction that ended in Estado 2.
    ''' </summary>
    Public Class RespuestaTransaccion
        Public HuboError As Boolean
        Public FechaFactura As Date
        Public Respuesta As String = ""
        Public NombreArchivo As String = ""
    End Class

    Private Sub Abrir(ByVal Conexion As String)
        If objConn Is Nothing Then objConn = New SqlConnection(Conexion)
        If objConn.State <> Data.ConnectionState.Open Then objConn.Open()
    End Sub

    ' Regresa "OK" si la transaccion quedo pendiente otra vez, o el error.
    Public Function ReactivarTransaccion(ByVal NumTransaccion As Integer, ByVal Conexion As String) As String
        Try
            Abrir(Conexion)
            ' Puts the row back to pending with an empty answer and the current date.
            Dim Cmd As New SqlCommand("Update TTransaccionesFacturaElectronica Set Estado = 0, Respuesta = '', Fecha = GetDate() Where NumTransaccion = @NumTransaccion", objConn)
            Cmd.Parameters.AddWithValue("@NumTransaccion", NumTransaccion)
            ' No updated row means that transaction number does not exist.
            If Cmd.ExecuteNonQuery() = 0 Then Return "No existe la transaccion " & NumTransaccion.ToString
            Return "OK"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ' Espera la respuesta del programa de facturacion electronica a la transaccion.
    Public Function EsperarRespuesta(ByVal NumTransaccion As Integer, ByVal Desde As Date, ByVal Conexion As String) As RespuestaTransaccion
        Dim R As New RespuestaTransaccion
        Try
            Abrir(Conexion)
            ' The left join still returns a row when the transaction has no invoice, and
            ' NombreArchivo is '' when no electronic invoice row matches.
            Dim Cmd As New SqlCommand("Select T.Estado, T.Respuesta, F.Fecha_Emision, NombreArchivo = IsNull((Select Top 1 NombreArchivo From TFacturasElectronicas Where NumFacturaE = F.NumFacturaE and SerieE = F.SerieE), '') " & _
                "From TTransaccionesFacturaElectronica T Left Join TFacturas F On F.NumFactura = T.NumFactura and F.NumSerie = T.NumSerie Where T.NumTransaccion = @NumTransaccion", objConn)
            Cmd.Parameters.AddWithValue("@NumTransaccion", NumTransaccion)
            ' Polls once a second. Estados other than 2 and 3 (0, 1 and 8) keep it waiting.
            Do
                Using Dr As SqlDataReader = Cmd.ExecuteReader()
                    If Not Dr.Read() Then
                        R.HuboError = True
                        R.Respuesta = "No existe la transaccion " & NumTransaccion.ToString
                        Return R
                    End If
                    Select Case CInt(Dr("Estado"))
                        Case 2
                            ' A null Fecha_Emision falls back to Desde, the caller's start time.
                            R.FechaFactura = If(IsDBNull(Dr("Fecha_Emision")), Desde, CDate(Dr("Fecha_Emision")))
                            R.Respuesta = Dr("Respuesta") & ""
                            R.NombreArchivo = Trim(Dr("NombreArchivo") & "")
                            Return R
                        Case 3
                            R.HuboError = True
                            R.Respuesta = Dr("Respuesta") & ""
                            Return R
                    End Select
                End Using
                ' The limit counts from Desde, not from this call. With 30 seconds and a request
                ' written just after Desde, the loop makes about 30 polls.
                If Now > Desde.AddSeconds(SegundosEspera) Then Exit Do
                Threading.Thread.Sleep(1000)
            Loop
            R.HuboError = True
            R.Respuesta = "MENSAJE No hubo respuesta del programa de facturacion electronica a la transaccion " & NumTransaccion.ToString
        Catch ex As Exception
            R.HuboError = True
            R.Respuesta = ex.Message
        End Try
        Return R
    End Function
End Class
