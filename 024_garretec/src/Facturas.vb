Imports Microsoft.VisualBasic
Imports System
Imports System.IO

' Impresion de facturas: arma el texto de una factura con el formato de la serie y lo deja en el
' archivo de impresion.
Public Module Facturas
    ' Regresa "0" si no hubo conexion, "1" si fallo la consulta, o el texto de la factura.
    Public Function ImprimirFactura(ByVal Conexion As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer, ByVal IVA As Double, ByVal FechaEmision As Date, ByVal NuevoFolio As Boolean, ByVal BaseDatosFEC As String, ByVal Electronica As Boolean, ByVal Cancelada As Boolean) As String
        Throw New NotImplementedException("ImprimirFactura")
    End Function

    ' Escribe el texto de las facturas en el archivo de impresion.
    Public Sub GenerarArchivoFactura(ByVal Archivo As String, ByVal Serie As String, ByVal Texto As String, ByVal Direccion As String)
        File.WriteAllText(Archivo, Texto)
    End Sub

    ' Pide al programa de facturacion electronica la cancelacion de la factura.
    Public Sub CancelarFacturaElectronica(ByVal Conexion As String, ByVal NumFactura As Integer, ByVal NumSerie As Integer)
        Throw New NotImplementedException("CancelarFacturaElectronica")
    End Sub
End Module
