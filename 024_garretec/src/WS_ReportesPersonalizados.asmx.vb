Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Net

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class WS_ReportesPersonalizados
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' One stored-procedure parameter sent by the caller; ReportePersonalizado hands each one to
    ''' agregarParametroDA in array order.
    ''' </summary>
    Public Class Parametros
        Public Nombre As String
        Public Valor As Object
        Public Tipo As SqlDbType
    End Class

    ''' <summary>
    ''' Reply object: DS holds every result set the procedure returned as separate tables, and
    ''' Respuesta is "OK" or the error text.
    ''' </summary>
    Public Class RespuestaWS
        Public DS As DataSet
        Public Respuesta As String
    End Class

    ''' <summary>
    ''' Runs the named stored procedure through a data adapter and returns its results; connection
    ''' and fill errors come back in Respuesta instead of being thrown.
    ''' </summary>
    <WebMethod()> _
    Public Function ReportePersonalizado(ByVal Procedimiento As String, ByVal Parametros() As Parametros, ByVal Clave As String) As RespuestaWS

        Dim Cmd As SqlCommand
        Dim Cnn As SqlConnection = Nothing
        Cmd = New SqlCommand

        Dim i As Integer

        Dim DA As SqlDataAdapter

        Dim strConnection As String
        Dim DS As DataSet
        Dim prm As SqlParameter

        ' The login comes from the Variables module; the Connect Timeout of 120 seconds applies
        ' only to opening the connection.
        strConnection = "data source=" & Variables.ServidorSQL & ";" & _
                "initial catalog=" & Variables.NombreBD & ";" & _
                "persist security info=True;password=" & Variables.PassBD & _
                ";user id=" & Variables.UserBD & ";packet size=4096; Connect Timeout=120"
        DS = New DataSet

        prm = Nothing
        Dim RespuestaWs As New RespuestaWS
        Try
            Cnn = New SqlConnection(strConnection)
            Cnn.Open()
            Cmd.Connection = Cnn
        Catch ex As Exception
            RespuestaWs.DS = DS
            RespuestaWs.Respuesta = "NO SE CONECTO A LA BD ex:" & ex.Message
            Return RespuestaWs
        End Try


        Try
            ' Replaces the command made above with one bound to the now open connection; the
            ' adapter uses it as its SelectCommand.
            Cmd = New SqlCommand(Procedimiento, Cnn)
            DA = New SqlDataAdapter(Cmd)
            DA.SelectCommand.CommandType = CommandType.StoredProcedure

            ' A Nothing array runs the procedure with no parameters.
            If Parametros IsNot Nothing Then
                For i = 0 To Parametros.Length - 1
                    agregarParametroDA(Parametros(i).Nombre, Parametros(i).Valor, Parametros(i).Tipo, prm, DA)
                Next
            End If
            Try
                DA.Fill(DS)
            Catch ex As Exception
                RespuestaWs.DS = DS
                RespuestaWs.Respuesta = ex.Message
                Return RespuestaWs
            End Try
            RespuestaWs.DS = DS
            RespuestaWs.Respuesta = "OK"
            Return RespuestaWs
        Finally
            Cnn.Close()
        End Try

    End Function

    'Insertamos los parametros
    Protected Sub agregarParametroDA(ByVal param As String, ByVal valor As String, ByVal tipo As SqlDbType, ByRef objParam As SqlParameter, ByRef objDA As SqlDataAdapter)
        ' valor is a String, so the caller's Object value arrives already converted to text and is
        ' converted again to tipo when the command runs; objParam is ByRef, so the caller's prm
        ' ends up holding the last parameter added.
        objParam = New SqlParameter(param, tipo)
        objParam.Value = valor
        objDA.SelectCommand.Parameters.Add(objParam)
    End Sub


End Class
