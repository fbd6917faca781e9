Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient

' Transacciones con el programa de facturacion electronica (TTransaccionesFacturaElectronica).
Public Class factFacturas
    Public objConn As SqlConnection

    Public Class RespuestaTransaccion
        Public HuboError As Boolean
        Public FechaFactura As Date
        Public Respuesta As String = ""
        Public NombreArchivo As String = ""
    End Class

    ' Regresa "OK" si la transaccion quedo pendiente otra vez, o el error.
    Public Function ReactivarTransaccion(ByVal NumTransaccion As Integer, ByVal Conexion As String) As String
        Throw New NotImplementedException("ReactivarTransaccion")
    End Function

    ' Espera la respuesta del programa de facturacion electronica a la transaccion.
    Public Function EsperarRespuesta(ByVal NumTransaccion As Integer, ByVal Desde As Date, ByVal Conexion As String) As RespuestaTransaccion
        Throw New NotImplementedException("EsperarRespuesta")
    End Function
End Class
