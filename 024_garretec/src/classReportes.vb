Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Public Class classReportes

    Private objConn As IDbConnection = New SqlConnection(ConfigurationSettings.AppSettings("ConnectionString"))

    Public Class RegReportes
        Public FechaInicial As DateTime
        Public FechaFinal As DateTime
        Public EmpresaInicial As String
        Public EmpresaFinal As String
        Public PosCargas As String
        Public PosCarga As Integer
        Public Canceladas As String
        Public Detallado As String
        Public Ventas As String
        Public Consumio As Double
        Public TipoFactura As String
    End Class

    Public Function ReporteResumenGasolinera(ByVal objReportes As RegReportes) As SqlDataReader
        Dim comm As New SqlCommand("sp_ReporteResumenGasolinera", objConn)
        comm.CommandType = CommandType.StoredProcedure
        Dim dr As SqlDataReader = Nothing

        Dim prm2 As New SqlParameter("@id_rep", SqlDbType.Decimal)
        comm.Parameters.Add(prm2)


        Try
            If objConn.State = ConnectionState.Closed Then objConn.Open()
            comm.ExecuteNonQuery()
        Catch oException As Exception
            Throw oException
        End Try
        Return dr
    End Function

    Public Function ReporteGlobalResumenGasolinera(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteConciliacion(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteResumenVentas(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteRecepciones(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteGlobalRecepciones(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteDocumentosRecepciones(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteExistencias(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteGlobalExistencias(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteVentasGeneral(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteGlobalVentasGeneral(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteVentasConIEPS(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteResumenTipoVentas(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteResumenPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteGlobalResumenPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteVentasPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteGlobalVentasPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteTotalizadores(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteCortesTurno(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteGlobalCortesTurno(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteBitacora(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteListadoEmpresas(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteMovimientosDepurados(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function

    Public Function ReporteAlarmaDispensarios(ByVal objReportes As RegReportes) As SqlDataReader
        Dim dr As SqlDataReader = Nothing
        Return dr
    End Function
End Class
