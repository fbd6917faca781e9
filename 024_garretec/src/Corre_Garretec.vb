' Builds pipe-delimited text reports for one station (NumEs) from SQL Server tables and writes
' each one into a dated folder tree under Folder. Every public Generar function builds a
' select-list that turns each table row into one Movimiento string and hands it to
' GenerarArchivoGeneral. That function creates the folders, looks up the station's ClavePemex and
' RFC, names the file, runs any preparatory statement and writes the rows. The five range reports
' read rows after FechaInicial and up to FechaFinal, and they store FechaFinal in TFechasGarretec
' for their NumControl only after GenerarArchivoGeneral answers "ok". The tank and dispenser
' catalogue reports take no range. All results are status strings rather than exceptions, so
' callers must read them.
Imports Microsoft.VisualBasic
Imports System
Imports System.io
Imports Microsoft.VisualBasic.FileIO
Imports System.net
Imports System.Net.Mail
Imports System.Data.SqlClient

Public Module corre_garretec


    ''' <summary>
    ''' Writes the EXI stock report for the range, then advances control row 1. It returns
    ''' "Existencias Tanques OK", a connection or update message, the status text from
    ''' GenerarArchivoGeneral as it stands, or "Existencias Tanques ERROR" when anything else
    ''' throws.
    ''' </summary>
    Public Function GenerarArchivoExistenciasTanques(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado, Movimiento, StrMsg As String
        Movimiento = ""
        Dim FechaDentro As String
        ' Taken once, so the same FechaDentro text is embedded as a literal in the last field of
        ' every line of this file.
        FechaDentro = Fechas.FechaDentro()
        Try
            ' Each row becomes the tank, product key, VolumenTotal less the tank's VolumenFondaje,
            ' VolumenFondaje, VolumenAgua, VolumenTotal less VolumenAgua, extraction, reception,
            ' temperature and the two timestamps. T-SQL STR right-aligns a number in the given
            ' width with the given decimals, so VolumenTotal 10000, VolumenFondaje 500 and
            ' VolumenAgua 20 give " 9500.000", "  500.000", "   20.000" and " 9980.000". Convert
            ' style 21 into Char(22) keeps two digits of the fraction of seconds.
            Movimiento = "Str(NumTanque, 2)+'|'+ (Select ClavePemex From TProductos Where Producto = (Select Producto From TTanques Where TExistenciasTanques.NumTanque = NumTanque and NumEs = " & NumEs & "))+'|'+ Str((VolumenTotal-(Select VolumenFondaje From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs)), 9, 3)+'|'+  Str((Select VolumenFondaje From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs), 9, 3)+'|'+ Str(VolumenAgua, 9, 3)+'|'+ Str(VolumenTotal-VolumenAgua, 9 , 3)+'|'+ Str(VolumenExtraccion, 9 , 3)+'|'+ Str(VolumenRecepcion, 9 , 3)+'|'+ Str(Temperatura, 3, 2)+'|'+ Convert(Char (22), FechaAnt, 21)+'|'+ Convert(Char (22), Fecha, 21)+'|" & FechaDentro & "|' as Movimiento From TExistenciasTanques Where Fecha > @FechaInicial and Fecha <= @FechaFinal and NumEs = " & NumEs & " Order By Fecha"
            ' CalculaVolumenesExistencias is passed as SqlProcedimiento, so GenerarArchivoGeneral
            ' runs it on the same command, with the same date parameters, before the select reads
            ' TExistenciasTanques.
            StrResultado = GenerarArchivoGeneral(Movimiento, "", "Set dateformat dmy Exec CalculaVolumenesExistencias " & NumEs & ", @FechaInicial, @FechaFinal", "", "", "EXI", Folder, StrConexionSql, NumEs, Serve, False, FechaInicial, FechaFinal)
            ' GenerarArchivoGeneral closes its own connection before it returns, so a separate
            ' connection is opened here just for the control update.
            If StrResultado = "ok" Then
                Dim Sqlcoves As New SqlCommand
                Dim Connectioncoves As SqlConnection
                Try
                    Connectioncoves = New SqlConnection(StrConexionSql)
                    Connectioncoves.Open()
                    Sqlcoves.Connection = Connectioncoves
                Catch ex As Exception
                    ' The file has already been written at this point. Returning without the
                    ' update leaves control row 1 where it was, so the next run builds the same
                    ' range again.
                    GenerarArchivoExistenciasTanques = "Fallo Conexion en el Modulo de corre_garretec"
                    Exit Function
                End Try

                Try
                    ' NumControl tells the reports apart in TFechasGarretec: 1 stock, 2 tank states,
                    ' 3 receptions, 4 sales, 5 dispenser states. It is updated only after an "ok"
                    ' result, so a failed run is retried from the same FechaInicial.
                    Movimiento = "Set DateFormat dmy Update TFechasGarretec Set Fecha = @FechaFinal Where NumControl = 1 and NumEs = " & NumEs
                    Sqlcoves.CommandText = Movimiento
                    Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))
                    Sqlcoves.ExecuteNonQuery()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoExistenciasTanques = "Existencias Tanques TFechasGarretec UPDATE"
                    Exit Function
                End Try
                Connectioncoves.Close()
                GenerarArchivoExistenciasTanques = "Existencias Tanques OK"
            ElseIf StrResultado = "ERROR" Then
                GenerarArchivoExistenciasTanques = "Existencias Tanques ERROR"
            Else
                GenerarArchivoExistenciasTanques = StrResultado
            End If
        Catch ex As Exception
            GenerarArchivoExistenciasTanques = "Existencias Tanques ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Writes the ATQ tank alarm report for the range and advances control row 2 on success. Its
    ''' messages follow the same pattern as the stock report but are labelled "Alarmas Tanques".
    ''' </summary>
    Public Function GenerarArchivoEstadoTanques(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado, Movimiento, StrMsg As String
        Movimiento = ""
        Try

            ' Each line holds the tank number, product key, the Siglas that TTEstadoPemex gives
            ' for the row's EstadoTanque, and the timestamp. COLLATE gives both looked-up strings
            ' one collation before they are joined to the rest of the line. This report uses no
            ' SqlProcedimiento and no FechaDentro field.
            Movimiento = "Str(NumTanque, 2)+'|'+ (Select ClavePemex COLLATE Modern_Spanish_CI_AI From TProductos Where Producto = (Select Producto From TTanques Where TEstadosTanques.NumTanque = NumTanque and NumEs = " & NumEs & "))+'|'+ (Select Siglas COLLATE Modern_Spanish_CI_AI From TTEstadoPemex Where EstadoPemex = TEstadosTanques.EstadoTanque)+'|'+ Convert(Char (22), Fecha, 21)+'|' as Movimiento From TEstadosTanques Where Fecha > @FechaInicial and Fecha <= @FechaFinal and NumEs = " & NumEs & " Order By Fecha"
            StrResultado = GenerarArchivoGeneral(Movimiento, "", "", "", "", "ATQ", Folder, StrConexionSql, NumEs, Serve, False, FechaInicial, FechaFinal)

            If StrResultado = "ok" Then
                Dim Sqlcoves As New SqlCommand
                Dim Connectioncoves As SqlConnection
                Try
                    Connectioncoves = New SqlConnection(StrConexionSql)
                    Connectioncoves.Open()
                    Sqlcoves.Connection = Connectioncoves
                Catch ex As Exception
                    GenerarArchivoEstadoTanques = "Fallo Conexion en el Modulo de corre_garretec"
                    Exit Function
                End Try

                Try
                    Movimiento = "Set DateFormat dmy Update TFechasGarretec Set Fecha = @FechaFinal Where NumControl = 2 and NumEs = " & NumEs
                    Sqlcoves.CommandText = Movimiento
                    Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))
                    Sqlcoves.ExecuteNonQuery()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoEstadoTanques = "Alarmas Tanques TFechasGarretec UPDATE"
                    Exit Function
                End Try
                Connectioncoves.Close()
                GenerarArchivoEstadoTanques = "Alarmas Tanques OK"
            ElseIf StrResultado = "ERROR" Then
                GenerarArchivoEstadoTanques = "Alarmas Tanques ERROR"
            Else
                GenerarArchivoEstadoTanques = StrResultado

            End If

        Catch ex As Exception
            GenerarArchivoEstadoTanques = "Alarmas Tanques ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Writes the REC reception report and holds back receptions that come after the first one
    ''' still lacking FechaDocumento. Unlike the other range reports, it keeps one connection and
    ''' command open for the whole run and closes them at the end.
    ''' </summary>
    Public Function GenerarArchivoRecepcionTanques(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado, Movimiento, StrMsg As String
        Dim Sqlcoves As New SqlCommand
        Dim Connectioncoves As SqlConnection
        Dim FechaDentro As String
        Dim FechaUltimaRecepcionConDatos As Date
        Dim AUX As SqlDataReader
        Dim FechaMenorRecepcionConDatos As Boolean
        Movimiento = ""
        FechaMenorRecepcionConDatos = False
        FechaDentro = Fechas.FechaDentro()

        'Sacamos la fecha de la última recepcion con datos, si es mayor a la FechaFinal no enviamos todos los documentos menores a la fechafinal
        Try
            Connectioncoves = New SqlConnection(StrConexionSql)
            Connectioncoves.Open()
            Sqlcoves.Connection = Connectioncoves
        Catch ex As Exception
            GenerarArchivoRecepcionTanques = "Fallo Conexion en el Modulo de corre_garretec"
            Exit Function
        End Try
        Try
            'buscamos cual es la menor que esta sin datos y ke sea mayor ala FechaInicial y menor a FechaFinal 
            Movimiento = "Set DateFormat dmy Select FechaUltimaRecepcionConDatos = isnull(Max(FechaRecepcion), case when exists (Select * From TRecepcion Where FechaRecepcion >  @FechaInicial and FechaRecepcion <= @FechaFinal and NumEs = " & NumEs & " and FechaDocumento is null) then Convert(datetime, @FechaInicial) else getdate() end) From TRecepcion Where 	FechaRecepcion <isnull((Select Min(FechaRecepcion) From TRecepcion Where 	FechaRecepcion >  @FechaInicial and FechaRecepcion <= @FechaFinal and NumEs = " & NumEs & " and FechaDocumento is null), getdate()) and FechaRecepcion >  @FechaInicial and FechaRecepcion <= @FechaFinal and FechaDocumento is not null and NumEs = " & NumEs
            Sqlcoves.CommandText = Movimiento
            Sqlcoves.Parameters.AddWithValue("@FechaInicial", If(FechaInicial, ""))
            Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))
            AUX = Sqlcoves.ExecuteReader
            ' The select is an aggregate with no Group By, so it yields exactly one row, and
            ' isnull keeps the value from being null. Read and the cast to Date therefore need no
            ' empty-result check.
            AUX.Read()
            FechaUltimaRecepcionConDatos = AUX("FechaUltimaRecepcionConDatos")
            AUX.Close()
        Catch ex As Exception
            Connectioncoves.Close()
            GenerarArchivoRecepcionTanques = "Error Leyendo UltimaFechaRecepcionConDatos " & Movimiento
            Exit Function
        End Try

        ' When the range reaches past that reception, FechaFinal is cut back to it, or to
        ' FechaInicial when no documented reception comes before the first undocumented one.
        ' Receptions after the first undocumented one are then left out, and TFechasGarretec
        ' control 3 is moved only that far, so the next run picks them up.
        If CDate(FechaFinal) >= CDate(FechaUltimaRecepcionConDatos) Then
            ' The cut date is turned back into text because it goes out again through the
            ' @FechaFinal string parameter, both in the report query and in the control update.
            FechaFinal = Fechas.FechaHoraMinutosSegundos(FechaUltimaRecepcionConDatos)
            ' Passed as Verificar, this makes GenerarArchivoGeneral create the file only when a
            ' row arrives. A range cut back to FechaInicial selects nothing, so it leaves no empty
            ' REC file while the call still answers "ok".
            FechaMenorRecepcionConDatos = True
        End If
        Try
            ' Fields are the tank, product key, initial, final and received volumes, final
            ' temperature, TerminalAlmacenamiento, TipoDocumento, document date, FolioDocumento,
            ' VolumenDocumentado, reception time and FechaDentro. The range is applied to
            ' FechaRecepcion rather than a Fecha column.
            Movimiento = "Str(NumTanque, 2)+'|'+ (Select ClavePemex COLLATE Modern_Spanish_CI_AI From TProductos Where Producto = (Select Producto From TTanques Where TRecepcion.NumTanque = NumTanque and NumEs = " & NumEs & "))+'|'+ Str(VolumenInicial, 9, 3)+'|'+ Str(VolumenFinal, 9, 3)+'|'+ Str(VolumenRecepcion, 9, 3)+'|'+ Str(TemperaturaFinal, 3, 2)+'|'+ Str(TerminalAlmacenamiento, 3)+'|'+ TipoDocumento COLLATE Modern_Spanish_CI_AI +'|'+ Convert(Char (22), FechaDocumento, 21)+'|'+ Str(FolioDocumento, 8)+'|'+ Str(VolumenDocumentado, 9, 3)+'|'+ Convert(Char (22), FechaRecepcion, 21)+'|" & FechaDentro & "|' as Movimiento From TRecepcion Where FechaRecepcion > @FechaInicial and FechaRecepcion <= @FechaFinal and NumEs = " & NumEs & " Order By FechaRecepcion"
            StrResultado = GenerarArchivoGeneral(Movimiento, "", "", "", "", "REC", Folder, StrConexionSql, NumEs, Serve, FechaMenorRecepcionConDatos, FechaInicial, FechaFinal)
            If StrResultado = "ok" Then
                Try
                    Movimiento = "Set DateFormat dmy Update TFechasGarretec Set Fecha = @FechaFinal Where NumControl = 3 and NumEs = " & NumEs
                    Sqlcoves.CommandText = Movimiento
                    ' The command still carries @FechaInicial and @FechaFinal from the lookup
                    ' above. Clearing them before @FechaFinal is added again keeps the same
                    ' parameter name from being declared twice.
                    Sqlcoves.Parameters.Clear()
                    Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))
                    Sqlcoves.ExecuteNonQuery()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoRecepcionTanques = "Recepciones Tanques TFechasGarretec UPDATE "
                    Exit Function
                End Try
                GenerarArchivoRecepcionTanques = "Recepciones Tanques OK"
            ElseIf StrResultado = "ERROR" Then
                GenerarArchivoRecepcionTanques = "Recepciones Tanques ERROR"
            Else
                GenerarArchivoRecepcionTanques = StrResultado
            End If
        Catch ex As Exception
            GenerarArchivoRecepcionTanques = "Recepciones Tanques ERROR"
        End Try
        ' Reached after the success, ERROR, pass-through and exception paths alike. Only the early
        ' exits close the connection themselves.
        Connectioncoves.Close()
    End Function
    ''' <summary>
    ''' Writes the VTA sales report into one file: a "C|" summary line for each load position and
    ''' product, then a "D|" line for each movement. It advances control row 4.
    ''' </summary>
    Public Function GenerarArchivoMovsDisp(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado As String
        Dim FechaDentro As String = Fechas.FechaDentro()
        Try
            Dim Movimiento, Movimiento2, StrMsg As String


            ' Summary lines group TMovs by NumPosCarga and Producto. Each holds the movement count
            ' (STR's default width of 10), the dispenser from TPosCarga, the position, product
            ' key, summed Volumen, a literal 0 in the price place, summed Monto, and a fixed
            ' timestamp text shaped like the detail lines' timestamps. Rows whose NumPosCarga is 0
            ' or below are left out of both sections.
            Movimiento = "Str(Count(*))+'|'+ Str((Select NumDispensario From TPosCarga Where NumPosCarga = TMovs.NumPosCarga and NumEs = " & NumEs & "),2)+'|' + Str(NumPosCarga,2)+'|'+ (Select ClavePemex From TProductos Where Producto = TMovs.Producto)+'|'+ Str(Sum(Volumen), 9, 3)+'|'+ '0|'+ Str(Sum(Monto), 12, 2)+'|'+ '0001-01-01 01:01:01.00|" & FechaDentro & "|' as Movimiento From TMovs Where Fecha > @FechaInicial and Fecha <= @FechaFinal and NumPosCarga > 0 and NumEs = " & NumEs & " Group By NumPosCarga, Producto"
            ' Detail lines carry NumMov, dispenser, position, the product key in a width of 5,
            ' Volumen, Precio, Monto and Fecha, and are ordered by Fecha. The summary query has no
            ' Order By, so its lines come in whatever order SQL Server returns the groups.
            Movimiento2 = "Str(NumMov, 10)+'|'+ Str((Select NumDispensario From TPosCarga Where NumPosCarga = TMovs.NumPosCarga and NumEs = " & NumEs & "),2)+'|'+ Str(NumPosCarga,2)+'|'+ Str((Select ClavePemex From TProductos Where Producto = TMovs.Producto),5)+'|'+ Str(Volumen, 9, 3)+'|'+ Str(Precio, 7, 2)+'|'+ Str(Monto, 12, 2)+'|'+ Convert(Char (22),Fecha,21)+'|" & FechaDentro & "|' as Movimiento From TMovs Where Fecha > @FechaInicial and Fecha <= @FechaFinal and NumPosCarga > 0 and NumEs = " & NumEs & " Order By Fecha"
            ' This is the only call that passes Sql2 and a "D|" prefix. With Verificar False, the
            ' detail lines go to the writer that was opened before the summary rows were read.
            StrResultado = GenerarArchivoGeneral(Movimiento, Movimiento2, "", "C|", "D|", "VTA", Folder, StrConexionSql, NumEs, Serve, False, FechaInicial, FechaFinal)
            If StrResultado = "ok" Then

                Dim Sqlcoves As New SqlCommand
                Dim Connectioncoves As SqlConnection
                Movimiento = ""
                Try
                    Connectioncoves = New SqlConnection(StrConexionSql)
                    Connectioncoves.Open()
                    Sqlcoves.Connection = Connectioncoves
                Catch ex As Exception
                    GenerarArchivoMovsDisp = "Fallo Conexion en el Modulo de corre_garretec"
                    Exit Function
                End Try

                Try
                    Movimiento = "Set DateFormat dmy Update TFechasGarretec Set Fecha = @FechaFinal Where NumControl = 4 and NumEs = " & NumEs
                    Sqlcoves.CommandText = Movimiento
                    Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))
                    Sqlcoves.ExecuteNonQuery()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoMovsDisp = "Ventas Disp TFechasGarretec UPDATE"
                    Exit Function
                End Try
                Connectioncoves.Close()
                GenerarArchivoMovsDisp = "Ventas Disp OK"
            ElseIf StrResultado = "ERROR" Then
                GenerarArchivoMovsDisp = "Ventas Disp ERROR"
            Else
                GenerarArchivoMovsDisp = StrResultado
            End If
        Catch ex As Exception
            GenerarArchivoMovsDisp = "Ventas Disp ERROR"
        End Try
    End Function
    ''' <summary>
    ''' Writes the ADI dispenser alarm report and advances control row 5 on success.
    ''' </summary>
    Public Function GenerarArchivoEstadoDisp(ByVal FechaInicial As String, ByVal FechaFinal As String, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado, Movimiento As String
        Movimiento = ""
        Try
            ' The state Siglas go through two lookups: TTModoOperPC maps ModoOperacion to an
            ' EstadoPemex, and TTEstadoPemex gives its Siglas. The product key comes from
            ' dbo.ClaveProductoPemexManguera for the row's station, position and hose.
            Movimiento = "Str(NumDispensario, 2)+'|'+ Str(NumPosCarga, 2)+'|'+ dbo.ClaveProductoPemexManguera(TEstadosDispensarios.NumEs, TEstadosDispensarios.NumPosCarga, TEstadosDispensarios.NumManguera)+'|'+ (Select Siglas From TTEstadoPemex Where EstadoPemex = (Select EstadoPemex From TTModoOperPC Where ModoOperPC = TEstadosDispensarios.ModoOperacion))+'|'+ Convert(Char (22), Fecha, 21)+'|' as Movimiento From TEstadosDispensarios Where Fecha > @FechaInicial and Fecha <= @FechaFinal and NumEs = " & NumEs & " Order By Fecha"
            StrResultado = GenerarArchivoGeneral(Movimiento, "", "", "", "", "ADI", Folder, StrConexionSql, NumEs, Serve, False, FechaInicial, FechaFinal)
            If StrResultado = "ok" Then

                Dim Sqlcoves As New SqlCommand
                Dim Connectioncoves As SqlConnection
                Try
                    Connectioncoves = New SqlConnection(StrConexionSql)
                    Connectioncoves.Open()
                    Sqlcoves.Connection = Connectioncoves
                Catch ex As Exception
                    GenerarArchivoEstadoDisp = "Fallo Conexion en el Modulo de corre_garretec"
                    Exit Function
                End Try

                Try
                    Movimiento = "Set DateFormat dmy Update TFechasGarretec Set Fecha = @FechaFinal Where NumControl = 5 and NumEs = " & NumEs
                    Sqlcoves.CommandText = Movimiento
                    Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))
                    Sqlcoves.ExecuteNonQuery()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoEstadoDisp = "Alarma Disp TFechasGarretec UPDATE"
                    Exit Function
                End Try
                Connectioncoves.Close()
                GenerarArchivoEstadoDisp = "Alarmas Disp OK"
            ElseIf StrResultado = "ERROR" Then
                GenerarArchivoEstadoDisp = "Alarmas Disp ERROR"
            Else
                GenerarArchivoEstadoDisp = StrResultado
            End If
        Catch ex As Exception
            GenerarArchivoEstadoDisp = "Alarmas Disp ERROR"
        End Try
    End Function


    ''' <summary>
    ''' Shared writer for every report. Sql1 and Sql2 are select-lists ending in "as Movimiento From
    ''' ...", and each gets its Inicia text, the station RFC and ClavePemex in front, separated by
    ''' "|". When not empty, SqlProcedimiento runs first. Verificar True delays creating the file
    ''' until the first Sql1 row. It returns "ok" or a status text naming the step that failed.
    ''' </summary>
    Private Function GenerarArchivoGeneral(ByVal Sql1 As String, ByVal Sql2 As String, ByVal SqlProcedimiento As String, ByVal Inicia1 As String, ByVal Inicia2 As String, ByVal Concepto As String, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility, ByVal Verificar As Boolean, ByVal FechaInicial As String, ByVal FechaFinal As String) As String
        Dim Sqlcoves As New SqlCommand
        Dim Connectioncoves As SqlConnection
        Dim ClavePemex As String
        Dim Nombrearchivo As String
        Dim myfileStream As System.IO.FileStream
        Dim StrResultado As String
        Dim StrMsg As String
        Dim DiaMes As String
        Dim RFC As String
        Dim medio As SqlDataReader
        Dim Movimiento As String = ""
        Dim conexion As String
        conexion = StrConexionSql
        myfileStream = Nothing
        Dim myfile As IO.StreamWriter = Nothing
        Dim Abierto As Boolean = False
        ' DiaMes is used twice: characters 1-4, 5-6 and 7-8 each form one folder level, and the
        ' whole text ends the file name.
        DiaMes = Fechas.FechaGeneracion()

        Dim Nombrecarpeta As String
        ' For NumEs 7 the path is Folder, then "0007", then the three DiaMes parts, each separated
        ' by a backslash. Folder must therefore end with its own separator.
        Nombrecarpeta = Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2) & "\" & Mid(DiaMes, 7, 2)

        Try


            ' The tree is built one level at a time, so each failure message names the exact
            ' folder that could not be made.
            If Not Directory.Exists(Folder & NumEs.ToString) Then
                Try
                    Directory.CreateDirectory(Folder & PonerCerosIzquierda(NumEs.ToString, 4))
                Catch ex As Exception
                    GenerarArchivoGeneral = "Error al Generar la Carpeta: " & Folder & NumEs.ToString
                    Exit Function
                End Try
            End If
            If Not Directory.Exists(Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4)) Then
                Try
                    Directory.CreateDirectory(Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4))
                Catch ex As Exception
                    GenerarArchivoGeneral = "Error al Generar la Carpeta: " & Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4)
                    Exit Function
                End Try
            End If
            If Not Directory.Exists(Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2)) Then
                Try
                    Directory.CreateDirectory(Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2))
                Catch ex As Exception
                    GenerarArchivoGeneral = "Error al Generar la Carpeta: " & Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2)
                    Exit Function
                End Try
            End If
            If Not Directory.Exists(Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2) & "\" & Mid(DiaMes, 7, 2)) Then
                Try
                    Directory.CreateDirectory(Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2) & "\" & Mid(DiaMes, 7, 2))
                Catch ex As Exception
                    GenerarArchivoGeneral = "Error al Generar la Carpeta: " & Folder & PonerCerosIzquierda(NumEs.ToString, 4) & "\" & Left(DiaMes, 4) & "\" & Mid(DiaMes, 5, 2) & "\" & Mid(DiaMes, 7, 2)
                    Exit Function
                End Try
            End If
        Catch ex As Exception
            GenerarArchivoGeneral = "No se pudieron Generar las Carpetas"
            Exit Function
        End Try

        Try
            Connectioncoves = New SqlConnection(conexion)
            Connectioncoves.Open()
            Sqlcoves.Connection = Connectioncoves
        Catch ex As Exception
            GenerarArchivoGeneral = "Fallo Conexion en el Modulo de corre_garretec"
            Exit Function
        End Try
        ' Both range parameters are bound once on this reused command, so the station lookup, the
        ' optional procedure and both selects all see them. The catalogue reports pass empty
        ' strings that their queries never refer to.
        Sqlcoves.Parameters.AddWithValue("@FechaInicial", If(FechaInicial, ""))
        Sqlcoves.Parameters.AddWithValue("@FechaFinal", If(FechaFinal, ""))

        Try
            Movimiento = "Select NumEs, ClavePemex=LTrim(RTrim(ClavePemex)), RFC=(LTrim(RTrim(RFC))) From TEstaciones Where NumEs = " & NumEs
            Sqlcoves.CommandText = Movimiento
            ' If TEstaciones has no row for NumEs, Read returns False, the field access throws,
            ' and the call returns "1ERROR".
            medio = Sqlcoves.ExecuteReader
            medio.Read()
            ClavePemex = medio("ClavePemex")
            RFC = medio("RFC")
            ' The name is ClavePemex, "E", NumEs padded to five digits, the three-letter Concepto
            ' and DiaMes. NumEs 7 with Concepto "EXI" gives ClavePemex followed by "E00007EXI" and
            ' then DiaMes.
            Nombrearchivo = ClavePemex & "E" & PonerCerosIzquierda(NumEs.ToString, 5) & Concepto & DiaMes
            medio.Close()
            ' RFC and ClavePemex are added as parameters, so each select can put them in front of
            ' every line without another lookup.
            Sqlcoves.Parameters.AddWithValue("@RFC", RFC)
            Sqlcoves.Parameters.AddWithValue("@ClavePemex", ClavePemex)
        Catch ex As Exception
            Connectioncoves.Close()
            GenerarArchivoGeneral = "1ERROR"
            Exit Function
        End Try

        Try
            If Not SqlProcedimiento = "" Then
                Try
                    Movimiento = SqlProcedimiento
                    Sqlcoves.CommandText = Movimiento
                    Sqlcoves.ExecuteNonQuery()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoGeneral = "2ERROR "
                    Exit Function
                End Try
            End If
        Catch ex As Exception
            Connectioncoves.Close()
            GenerarArchivoGeneral = "3ERROR"
            Exit Function
        End Try


        ' With Verificar False the file is created before any rows are read, so an empty range
        ' still leaves an empty file. FileMode.Create replaces any earlier file of the same name.
        If Not Verificar Then
            Try
                myfileStream = New System.IO.FileStream(Nombrecarpeta & "\" & Nombrearchivo, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                myfile = New System.IO.StreamWriter(myfileStream)
            Catch ex As Exception
                Connectioncoves.Close()
                GenerarArchivoGeneral = "Error al crear/abrir el archivo"
                Exit Function
            End Try
            Abierto = True
        End If

        Try
            ' With Inicia1 "C|", a line reads "C|", then RFC, "|", ClavePemex, "|" and the
            ' caller's fields. With an empty Inicia1 the line starts directly at RFC.
            Movimiento = "Set DateFormat dmy Select '" & Inicia1 & "' + @RFC + '|' + @ClavePemex + '|'+ " & Sql1
            Sqlcoves.CommandText = Movimiento
            medio = Sqlcoves.ExecuteReader
            While medio.Read()
                ' This branch is reached only when Verificar is True and this is the first row.
                ' When no row comes, Abierto stays False and no file exists at the end.
                If Abierto = False Then
                    Try
                        myfileStream = New System.IO.FileStream(Nombrecarpeta & "\" & Nombrearchivo, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                        myfile = New System.IO.StreamWriter(myfileStream)
                    Catch ex As Exception
                        Connectioncoves.Close()
                        GenerarArchivoGeneral = "Error al crear/abrir el archivo"
                        Exit Function
                    End Try
                    Abierto = True
                End If
                myfile.WriteLine(medio("Movimiento"))
            End While
        Catch ex As Exception
            Connectioncoves.Close()
            GenerarArchivoGeneral = "4ERROR"
            Exit Function
        Finally
            ' Finally runs even when the Catch exits the function, so the reader is also closed on
            ' the 4ERROR path.
            medio.Close()
        End Try
        Try
            If Not Sql2 = "" Then
                Try
                    Movimiento = "Set DateFormat dmy Select '" & Inicia2 & "' + @RFC + '|' + @ClavePemex + '|'+ " & Sql2
                    Sqlcoves.CommandText = Movimiento
                    medio = Sqlcoves.ExecuteReader
                    While medio.Read()
                        myfile.WriteLine(medio("Movimiento"))
                    End While
                    medio.Close()
                Catch ex As Exception
                    Connectioncoves.Close()
                    GenerarArchivoGeneral = "5ERROR"
                    Exit Function
                End Try
            End If
        Catch ex As Exception
            Connectioncoves.Close()
            GenerarArchivoGeneral = "6ERROR"
            Exit Function
        End Try
        ' Abierto guards the close because, with Verificar True and no rows, neither the stream
        ' nor the writer was ever created. Closing the writer flushes its buffered lines before
        ' the stream is closed.
        If Abierto Then
            myfile.Close()
            myfileStream.Close()
        End If
        Connectioncoves.Close()
        GenerarArchivoGeneral = "ok"
    End Function


    ''' <summary>
    ''' Writes the TQS catalogue line for one tank. It uses no date range and touches no
    ''' TFechasGarretec row.
    ''' </summary>
    Public Function GenerarArchivoTanques(ByVal NumTanque As Integer, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado, StrSql, StrMsg As String
        StrSql = ""
        Try
            ' Fields are the tank, product key, Capacidad, Capacidad less VolumenMinimo, Capacidad
            ' less VolumenFondaje, VolumenFondaje, VolumenMinimo and the Siglas of the tank state.
            ' For example, Capacidad 40000, VolumenMinimo 2000 and VolumenFondaje 500 give 40000,
            ' 38000, 39500, 500 and 2000 in that order, each passed through dbo.FormatoSAT with
            ' the widths shown. The alias TQS lets the inner lookups refer to the outer row.
            StrSql = "dbo.FormatoSAT(NumTanque, 2, 0)+'|'+ (Select ClavePemex COLLATE Modern_Spanish_CI_AI From TProductos Where Producto = (Select Producto From TTanques Where TQS.NumTanque = NumTanque and TQS.NumEs = NumEs))+'|'+ dbo.FormatoSAT(Capacidad, 13, 3)+'|'+ dbo.FormatoSAT(Capacidad-VolumenMinimo, 13, 3)+'|'+ dbo.FormatoSAT(Capacidad-VolumenFondaje, 13, 3)+'|'+ dbo.FormatoSAT(VolumenFondaje, 13, 3)+'|'+ dbo.FormatoSAT(VolumenMinimo, 13, 3)+'|'+ (Select Siglas COLLATE Modern_Spanish_CI_AI From TTEstadoPemex Where EstadoPemex = TQS.EstadoTanque)+'|' as Movimiento From TTanques as TQS Where NumTanque = " & NumTanque & " and NumEs = " & NumEs
            ' Empty dates are passed, and no TFechasGarretec update follows, so this report can be
            ' repeated without moving any control row.
            StrResultado = GenerarArchivoGeneral(StrSql, "", "", "", "", "TQS", Folder, StrConexionSql, NumEs, Serve, False, "", "")
            If StrResultado = "ok" Then

                GenerarArchivoTanques = "TQS OK"
            ElseIf StrResultado = "ERROR" Then

                GenerarArchivoTanques = "TQS ERROR"


            Else

                GenerarArchivoTanques = StrResultado

            End If

        Catch ex As Exception

            GenerarArchivoTanques = "TQS ERROR"

        End Try


    End Function

    ''' <summary>
    ''' Writes the DIS catalogue line for one dispenser and load position. It uses no date range and
    ''' touches no TFechasGarretec row.
    ''' </summary>
    Public Function GenerarArchivoDispensarios(ByVal NumDispensario As Integer, ByVal NumPosCarga As Integer, ByVal NumManguera As Integer, ByVal Producto As Integer, ByVal Folder As String, ByVal StrConexionSql As String, ByVal NumEs As Integer, ByVal Serve As System.Web.HttpServerUtility) As String
        Dim StrResultado, StrSql, StrMsg As String
        StrSql = ""
        Try

            ' The hose field is dbo.NumManguera of the position, the station and Producto, while
            ' the product key comes from dbo.ClaveProductoPemexManguera with the NumManguera
            ' argument. The row is taken from TPosCarga for the given dispenser and position.
            StrSql = "dbo.FormatoSAT(NumDispensario, 2, 0)+'|'+ dbo.FormatoSAT(dbo.NumManguera(NumPosCarga, NumEs, " & Producto.ToString & "), 2, 0)+'|'+ dbo.ClaveProductoPemexManguera(NumEs, NumPosCarga, " & NumManguera.ToString & ")+'|' as Movimiento From TPosCarga Where 	NumDispensario = " & NumDispensario.ToString & " and NumPosCarga = " & NumPosCarga.ToString & " and NumEs = " & NumEs.ToString
            StrResultado = GenerarArchivoGeneral(StrSql, "", "", "", "", "DIS", Folder, StrConexionSql, NumEs, Serve, False, "", "")
            If StrResultado = "ok" Then

                GenerarArchivoDispensarios = "DIS OK"
            ElseIf StrResultado = "ERROR" Then

                GenerarArchivoDispensarios = "DIS ERROR"


            Else

                GenerarArchivoDispensarios = StrResultado

            End If

        Catch ex As Exception
            GenerarArchivoDispensarios = "DIS ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Left-pads Numero with zeros up to Tamano characters: "7" with 4 becomes "   7" and then
    ''' "0007", while "12345" with 4 comes back unchanged. Every space in the padded text becomes
    ''' "0", including any space already in Numero. Callers here pass only NumEs.ToString.
    ''' </summary>
    Private Function PonerCerosIzquierda(ByVal Numero As String, ByVal Tamano As String) As String
        Dim Temp1 As Integer
        Dim Regreso As String
        If Len(Numero) < Tamano Then
            Temp1 = Tamano - Len(Numero)
            Regreso = Space(Temp1) & Numero
            Regreso = Replace(Regreso, " ", "0")
        Else
            Regreso = Numero
        End If
        PonerCerosIzquierda = Regreso
    End Function
End Module
