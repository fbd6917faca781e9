Imports System.Data
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Web
Imports Xunit
Imports garretec

' Archivos de control volumetrico, dibujos de tanques e importacion de existencias (024), llamados
' directamente como los llamaba el programa que los programaba. Estacion 1010, tanque 1, posicion 10.
Public Class ControlVolumetricoTests
    Implements IDisposable
    Private Const NumEs As Integer = 1010
    ''' <summary>
    ''' Rows of this class's generated files begin with this prefix: the RFC, then the seeded
    ''' ClavePemex ' E10101 ' without its spaces, so the generators are expected to trim that key.
    ''' </summary>
    Private Const Inicio As String = "CVO100101AA1|E10101|"
    ''' <summary>
    ''' Folder is unique to each test instance, because xUnit builds a new instance per test, and it
    ''' ends in "/" because the tests append subpaths to it directly.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "cv10-" & Guid.NewGuid().ToString("N")) & "/"

    ''' <summary>
    ''' Runs before every test. The If Not Exists inserts keep the seed rows from being duplicated
    ''' across runs, and the deletes below leave station 1010 with no movements.
    ''' </summary>
    Public Sub New()
        Ejecutar("If Not Exists (Select * From TEstaciones Where NumEs = 1010) Insert TEstaciones (NumEs, RazonSocial, Siglas, RFC, ClavePemex) Values (1010, 'Estacion 10', 'E10', 'CVO100101AA1', ' E10101 ')")
        Ejecutar("If Not Exists (Select * From TProductos Where Producto = 1010) Insert TProductos (Producto, Descripcion, ClavePemex) Values (1010, 'Magna 10', '34006')")
        Ejecutar("If Not Exists (Select * From TTanques Where NumEs = 1010) Insert TTanques (NumEs, NumTanque, Descripcion, Producto, Capacidad, VolumenFondaje, VolumenMinimo, EstadoTanque) Values (1010, 1, 'Tanque 1', 1010, 40000, 500, 2000, 1)")
        Ejecutar("If Not Exists (Select * From TPosCarga Where NumEs = 1010) Insert TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario, Producto1, NumManguera1) Values (1010, 10, 'PC 10', 5, 1010, 1)")
        ' Delete then Insert resets the control dates to 2000-01-01 whether or not the row exists.
        ' The asserts below read control 1 as existencias, 2 as tank states, 3 as receptions, 4 as
        ' sales and 5 as dispenser states.
        For Control As Integer = 1 To 5
            Ejecutar("Delete TFechasGarretec Where NumEs = 1010 and NumControl = @p0 Insert TFechasGarretec (NumEs, NumControl, Fecha) Values (1010, @p0, '20000101')", Control)
        Next
        ' Only station 1010 rows are cleared, so the 1011 TPosCarga row added by the sales test
        ' stays until that test deletes it again.
        For Each Tabla As String In {"TExistenciasTanques", "TEstadosTanques", "TRecepcion", "TMovs", "TEstadosDispensarios"}
            Ejecutar("Delete " & Tabla & " Where NumEs = 1010")
        Next
    End Sub

    ''' <summary>
    ''' Removes the files written by the test; the database rows are left for the next constructor
    ''' to clean.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub

    ' El unico archivo de la clase bajo Folder\1010\aaaa\mm\dd (fecha de hoy), con su nombre.
    Private Function Renglones(ByVal Concepto As String) As String()
        ' Searches every subfolder, so Assert.Single fails if a run wrote two files of the same
        ' kind. The regex requires today's 1010/yyyy/MM/dd folder and a name that ends in the
        ' concept plus a 14-digit timestamp. Because it uses Now, a run that crosses midnight
        ' fails.
        Dim Archivos() As String = Directory.GetFiles(Folder, "*" & Concepto & "*", SearchOption.AllDirectories)
        Assert.Single(Archivos)
        Assert.Matches("/1010/" & Format(Now, "yyyy/MM/dd") & "/E10101E01010" & Concepto & "\d{14}$", Archivos(0))
        Return File.ReadAllLines(Archivos(0))
    End Function

    Private Function FechaControl(ByVal Control As Integer) As Date
        ' Rows(0) exists because the constructor inserted controls 1 to 5.
        Return Consultar("Select Fecha From TFechasGarretec Where NumEs = 1010 and NumControl = @p0", Control).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Every row ends in a date-time field with two fraction digits that the tests check only by
    ''' shape, not by value.
    ''' </summary>
    Private Const Dentro As String = "\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d\d\|$"

    <Fact>
    Public Sub ExistenciasCalculaRecepcionYExtraccionDesdeLaLecturaAnterior()
        ' The 08:00 reading falls before the 09:00 start and is only the previous reading. On the
        ' expected row, 24500 = 25000 - 500 of VolumenFondaje, 24900 = 25000 - 100 of water, and
        ' 3000 = 20000 + 8000 received - 25000 is the extraction. The temperature 20.5 is written
        ' as 21.
        Ejecutar("Insert TExistenciasTanques (NumEs, NumTanque, VolumenTotal, Fecha) Values (1010, 1, 20000, '20100101 08:00')")
        Ejecutar("Insert TExistenciasTanques (NumEs, NumTanque, VolumenTotal, VolumenAgua, Temperatura, Fecha) Values (1010, 1, 25000, 100, 20.5, '20100101 12:00')")
        Ejecutar("Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenRecepcion, FechaRecepcion) Values (1010, 1, 'DR', 8000, '20100101 10:00')")
        ' Dates are passed as dd/MM/yyyy strings. On success, control 1 moves to the end of the
        ' range, 13:00.
        Assert.Equal("Existencias Tanques OK", corre_garretec.GenerarArchivoExistenciasTanques("01/01/2010 09:00:00", "01/01/2010 13:00:00", Folder, Conexion, NumEs, Nothing))
        Dim L() As String = Renglones("EXI")
        Assert.Single(L)
        Assert.StartsWith(Inicio & " 1|34006|24500.000|  500.000|  100.000|24900.000| 3000.000| 8000.000| 21|2010-01-01 08:00:00.00|2010-01-01 12:00:00.00|", L(0))
        Assert.Matches(Dentro, L(0))
        Assert.Equal(New Date(2010, 1, 1, 13, 0, 0), FechaControl(1))
    End Sub

    <Fact>
    Public Sub EstadosDeTanquesYUnaCorridaFallidaDejaLaFecha()
        ' The asserts expect EstadoTanque 3 to be written as M.
        Ejecutar("Insert TEstadosTanques (NumEs, NumTanque, EstadoTanque, Fecha) Values (1010, 1, 3, '20100401 10:00')")
        ' A file placed at Folder's own path makes Folder & "x/" impossible to create. The run
        ' must then return the folder error and leave control 2 at 2000-01-01, so a failed run is
        ' retried from the same date.
        File.WriteAllText(Folder.TrimEnd("/"c), "no es carpeta")
        Assert.StartsWith("Error al Generar la Carpeta", corre_garretec.GenerarArchivoEstadoTanques("01/04/2010 00:00:00", "02/04/2010 00:00:00", Folder.TrimEnd("/"c) & "/x/", Conexion, NumEs, Nothing))
        Assert.Equal(New Date(2000, 1, 1), FechaControl(2))
        ' With the file gone, the same range succeeds and control 2 moves to its end, 2 April.
        File.Delete(Folder.TrimEnd("/"c))
        Assert.Equal("Alarmas Tanques OK", corre_garretec.GenerarArchivoEstadoTanques("01/04/2010 00:00:00", "02/04/2010 00:00:00", Folder, Conexion, NumEs, Nothing))
        Assert.Equal({Inicio & " 1|34006|M|2010-04-01 10:00:00.00|"}, Renglones("ATQ"))
        Assert.Equal(New Date(2010, 4, 2), FechaControl(2))
    End Sub

    ' El rango se corta en la ultima recepcion documentada antes de la primera sin documento, con
    ' sus milisegundos: la siguiente corrida empieza despues de ella y no la repite.
    <Fact>
    Public Sub RecepcionesSeCortanEnLaPrimeraSinDocumento()
        Dim Cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' es-MX reads 01/03/2010 as 1 March. The Finally restores the culture so that it does not
        ' leak to other tests on the same thread.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-MX")
        Try
            ' @p0 is the folio, @p1 is FechaRecepcion and @p2 is FechaDocumento; a DBNull in @p2
            ' leaves the reception undocumented.
            Dim Sql As String = "Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenInicial, VolumenFinal, VolumenRecepcion, TemperaturaFinal, TerminalAlmacenamiento, TipoDocumento, FolioDocumento, VolumenDocumentado, FechaRecepcion, FechaDocumento) Values (1010, 1, 'DR', 1000, 9000, 8000, 19.5, 12, 'RP', @p0, 8010, @p1, @p2)"
            ' Folio 103 is documented but follows the undocumented 102, so only 101 may be sent.
            ' Its 500 ms show as .50 on the row, and the 19.5 temperature shows as 20.
            Ejecutar(Sql, 101, New Date(2010, 3, 1, 10, 0, 0, 500), New Date(2010, 2, 28))
            Ejecutar(Sql, 102, New Date(2010, 3, 1, 11, 0, 0), DBNull.Value)
            Ejecutar(Sql, 103, New Date(2010, 3, 1, 12, 0, 0), New Date(2010, 2, 28))
            Assert.Equal("Recepciones Tanques OK", corre_garretec.GenerarArchivoRecepcionTanques("01/03/2010 09:00:00", "01/03/2010 13:00:00", Folder, Conexion, NumEs, Nothing))
            Dim L() As String = Renglones("REC")
            Assert.Single(L)
            Assert.StartsWith(Inicio & " 1|34006| 1000.000| 9000.000| 8000.000| 20| 12|RP|2010-02-28 00:00:00.00|     101| 8010.000|2010-03-01 10:00:00.50|", L(0))
            Assert.Equal(New Date(2010, 3, 1, 10, 0, 0, 500), FechaControl(3))
            ' Documentada la segunda, la siguiente corrida sigue desde la primera sin repetirla.
            Ejecutar("Update TRecepcion Set FechaDocumento = '20100301' Where NumEs = 1010 and FolioDocumento = 102")
            ' Deleting the first file lets Renglones find exactly the second run's file.
            Directory.Delete(Folder, True)
            ' The start comes from the stored control date, so the expected two rows show that the
            ' exact-millisecond cut excludes 101.
            Assert.Equal("Recepciones Tanques OK", corre_garretec.GenerarArchivoRecepcionTanques(Fechas.FechaHoraMinutosSegundos(FechaControl(3)), "01/03/2010 13:00:00", Folder, Conexion, NumEs, Nothing))
            L = Renglones("REC")
            Assert.Equal(2, L.Length)
            Assert.Contains("|     102| 8010.000|2010-03-01 11:00:00.00|", L(0))
            Assert.Contains("|     103| 8010.000|2010-03-01 12:00:00.00|", L(1))
            ' No undocumented reception remains, so control 3 reaches the last one sent, 103,
            ' rather than the 13:00 range end.
            Assert.Equal(New Date(2010, 3, 1, 12, 0, 0), FechaControl(3))
        Finally
            Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

    ' Sin recepcion documentada antes de la primera sin documento, el rango se corta en
    ' FechaInicial: no se manda nada y la fecha de control no se mueve.
    <Fact>
    Public Sub RecepcionSinDocumentoAlPrincipioNoSeManda()
        Dim Cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-MX")
        Try
            ' The undocumented 11:00 reception comes first, so even the documented 12:00 one is
            ' held back.
            Ejecutar("Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenRecepcion, FechaRecepcion) Values (1010, 1, 'DR', 8000, '20100301 11:00')")
            Ejecutar("Insert TRecepcion (NumEs, NumTanque, TipoRegistro, VolumenRecepcion, FechaRecepcion, FechaDocumento) Values (1010, 1, 'DR', 8000, '20100301 12:00', '20100228')")
            Assert.Equal("Recepciones Tanques OK", corre_garretec.GenerarArchivoRecepcionTanques("01/03/2010 09:00:00", "01/03/2010 13:00:00", Folder, Conexion, NumEs, Nothing))
            ' GetFiles throws if Folder does not exist, so the run is expected to create the
            ' folder even when it writes no file.
            Assert.Empty(Directory.GetFiles(Folder, "*REC*", SearchOption.AllDirectories))
            ' Control 3 is set to the 09:00 range start, not left at the 2000-01-01 reset value.
            Assert.Equal(New Date(2010, 3, 1, 9, 0, 0), FechaControl(3))
        Finally
            Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

    ' Cada corrida devuelve sus conexiones: con dos en el pool, la de recepciones, que usa dos a la
    ' vez, las halla libres despues de cada una de las otras y de si misma.
    <Fact>
    Public Sub LasCorridasDevuelvenSusConexiones()
        ' With at most two pooled connections and a 3-second timeout, a connection left open by
        ' any run makes the next Recepciones call fail within seconds instead of waiting
        ' indefinitely. The June range holds no data, so only connection handling is exercised.
        Dim Dos As String = Conexion & ";Max Pool Size=2;Connect Timeout=3"
        ' Wrapped in a Func so that the same call can repeat after each of the other generators.
        Dim Recepciones As Func(Of String) = Function() corre_garretec.GenerarArchivoRecepcionTanques("01/06/2010 00:00:00", "02/06/2010 00:00:00", Folder, Dos, NumEs, Nothing)
        Assert.Equal("Existencias Tanques OK", corre_garretec.GenerarArchivoExistenciasTanques("01/06/2010 00:00:00", "02/06/2010 00:00:00", Folder, Dos, NumEs, Nothing))
        Assert.Equal("Recepciones Tanques OK", Recepciones())
        Assert.Equal("Alarmas Tanques OK", corre_garretec.GenerarArchivoEstadoTanques("01/06/2010 00:00:00", "02/06/2010 00:00:00", Folder, Dos, NumEs, Nothing))
        Assert.Equal("Recepciones Tanques OK", Recepciones())
        Assert.Equal("Ventas Disp OK", corre_garretec.GenerarArchivoMovsDisp("01/06/2010 00:00:00", "02/06/2010 00:00:00", Folder, Dos, NumEs, Nothing))
        Assert.Equal("Recepciones Tanques OK", Recepciones())
        Assert.Equal("Alarmas Disp OK", corre_garretec.GenerarArchivoEstadoDisp("01/06/2010 00:00:00", "02/06/2010 00:00:00", Folder, Dos, NumEs, Nothing))
        Assert.Equal("Recepciones Tanques OK", Recepciones())
    End Sub

    <Fact>
    Public Sub VentasEscribenResumenPorPosicionYProductoYLuegoElDetalle()
        Dim Sql As String = "Insert TMovs (NumEs, NumPosCarga, Producto, Volumen, Precio, Monto, Fecha) Values (1010, @p0, 1010, @p1, 10, @p2, @p3)"
        ' Two sales on position 10 (20 L for 200, 40 L for 400) and one on position 0 (5 L for
        ' 50). The expected file has no row for position 0, only position 10's data.
        Ejecutar(Sql, 10, 20, 200, New Date(2010, 2, 1, 10, 0, 0))
        Ejecutar(Sql, 10, 40, 400, New Date(2010, 2, 1, 11, 0, 0))
        Ejecutar(Sql, 0, 5, 50, New Date(2010, 2, 1, 11, 30, 0))
        ' Otra estacion con la misma posicion de carga no cambia el dispensario.
        Ejecutar("Delete TPosCarga Where NumEs = 1011 Insert TPosCarga (NumEs, NumPosCarga, Descripcion, NumDispensario) Values (1011, 10, 'PC 10 E11', 6)")
        ' NumMov values are read in Fecha order because the detail rows carry them padded to 10
        ' and follow that order.
        Dim Movs As DataTable = Consultar("Select NumMov From TMovs Where NumEs = 1010 and NumPosCarga = 10 Order By Fecha")
        Assert.Equal("Ventas Disp OK", corre_garretec.GenerarArchivoMovsDisp("01/02/2010 00:00:00", "02/02/2010 00:00:00", Folder, Conexion, NumEs, Nothing))
        Dim L() As String = Renglones("VTA")
        Assert.Equal(3, L.Length)
        ' The summary row counts 2 movements on dispenser 5 and sums 20 + 40 = 60 litres and 200 +
        ' 400 = 600. Its price field is 0 and its date is 0001-01-01 01:01:01.00.
        Assert.StartsWith("C|CVO100101AA1|E10101|         2| 5|10|34006|   60.000|0|      600.00|0001-01-01 01:01:01.00|", L(0))
        Assert.StartsWith("D|CVO100101AA1|E10101|" & Movs.Rows(0)(0).ToString.PadLeft(10) & "| 5|10|34006|   20.000|  10.00|      200.00|2010-02-01 10:00:00.00|", L(1))
        Assert.StartsWith("D|CVO100101AA1|E10101|" & Movs.Rows(1)(0).ToString.PadLeft(10) & "| 5|10|34006|   40.000|  10.00|      400.00|2010-02-01 11:00:00.00|", L(2))
        Assert.All(L, Sub(R) Assert.Matches(Dentro, R))
        ' Control 4 moves to the range end, 2 February.
        Assert.Equal(New Date(2010, 2, 2), FechaControl(4))
    End Sub

    <Fact>
    Public Sub EstadosDeDispensariosLlevanLaClaveDeLaMangueraYElEstadoPemex()
        ' The status row carries no product. The expected key 34006 can only come through
        ' TPosCarga's Producto1 1010 for hose 1, and ModoOperacion 4 is expected as M.
        Ejecutar("Insert TEstadosDispensarios (NumEs, NumDispensario, NumPosCarga, NumManguera, ModoOperacion, Fecha) Values (1010, 5, 10, 1, 4, '20100501 10:00')")
        ' Un archivo que ya tenia ese nombre (misma fecha y hora) queda solo con los renglones nuevos.
        Dim Carpeta As String = Folder & "1010/" & Format(Now, "yyyy/MM/dd") & "/"
        Directory.CreateDirectory(Carpeta)
        Dim Hora As Date = Now
        ' Six ADI names cover the seconds from Hora to Hora + 5, so the generator's own file name,
        ' if written within that window, matches an existing 500-character file. The asserts then
        ' require that file to be replaced, not appended to.
        For s As Integer = 0 To 5
            File.WriteAllText(Carpeta & "E10101E01010ADI" & Format(Hora.AddSeconds(s), "yyyyMMddHHmmss"), New String("x"c, 500))
        Next
        Assert.Equal("Alarmas Disp OK", corre_garretec.GenerarArchivoEstadoDisp("01/05/2010 00:00:00", "02/05/2010 00:00:00", Folder, Conexion, NumEs, Nothing))
        ' Exactly one file in the folder must have lost its x content; that is the one the
        ' generator wrote.
        Dim Escrito As String = Assert.Single(Directory.GetFiles(Carpeta), Function(f) Not File.ReadAllText(f).StartsWith("x"))
        Assert.Equal({Inicio & " 5|10|34006|M|2010-05-01 10:00:00.00|"}, File.ReadAllLines(Escrito))
        Assert.Equal(New Date(2010, 5, 2), FechaControl(5))
    End Sub

    <Fact>
    Public Sub ElDibujoDelTanqueLlenaElCombustibleConSuColor()
        Dim Archivo As String = Folder & "tanques/t1.jpg"
        ' Expects a 170x400 image: the point (85,220) is in the red fuel fill for 50000 of 80000,
        ' and the point (85,100) above it stays bright.
        Assert.Equal("OK", dibujar_tanques.DibujaTanque(1, Archivo, Folder & "tanques", 50000, 0, 500, Color.Red, 80000, "Tanque 1", 20.5, "Magna", "01/01/2010"))
        Using Dibujo As New Bitmap(Archivo)
            Assert.Equal(New Size(170, 400), Dibujo.Size)
            Dim P As Color = Dibujo.GetPixel(85, 220)
            Assert.True(P.R > 200 AndAlso P.G < 60 AndAlso P.B < 60, P.ToString())
            Assert.True(Dibujo.GetPixel(85, 100).GetBrightness() > 0.7)
        End Using
        ' The reception drawing is 85x240, with blue fill at (40,200) for 20000 of 40000.
        Assert.Equal("OK", dibujar_tanques.DibujaTanqueRecepciones(Folder & "tanques/r1.jpg", Folder & "tanques", 20000, 0, 500, Color.Blue, 40000, "Tanque 1", 0, "Magna", ""))
        Using Dibujo As New Bitmap(Folder & "tanques/r1.jpg")
            Assert.Equal(New Size(85, 240), Dibujo.Size)
            Assert.True(Dibujo.GetPixel(40, 200).B > 200 AndAlso Dibujo.GetPixel(40, 200).R < 60)
        End Using
        Assert.Equal("OK", dibujar_tanques.BorrarGraficos(Folder))
        ' Both jpg files sit under the tanques subfolder, so this checks that BorrarGraficos
        ' deletes recursively.
        Assert.Empty(Directory.GetFiles(Folder, "*", SearchOption.AllDirectories))
    End Sub

    ' El servidor de la aplicacion solo traduce la carpeta virtual a Folder.
    Private Class Peticion
        Inherits System.Web.Hosting.SimpleWorkerRequest
        Private ReadOnly Raiz As String
        Sub New(ByVal Raiz As String)
            ' Virtual path /garretec, physical root Raiz and page garretec.aspx, with an empty
            ' query; the response goes to a discarded StringWriter.
            MyBase.New("/garretec", Raiz, "garretec.aspx", "", New StringWriter())
            Me.Raiz = Raiz
        End Sub
        Public Overrides Function MapPath(ByVal Virtual As String) As String
            ' Strips the "/garretec/" prefix and appends the rest to Raiz, so "/garretec/datos/x"
            ' maps to Folder & "datos/x". This needs Raiz to end in "/", and a shorter virtual
            ' path makes Substring throw.
            Return Raiz & Virtual.Substring("/garretec/".Length)
        End Function
    End Class

    <Fact>
    Public Sub LaTransferenciaLeeExistenciasTanques()
        ' Sets the domain's application virtual path to match the request's /garretec before the
        ' HttpContext is built.
        AppDomain.CurrentDomain.SetData(".appVPath", "/garretec")
        Dim Server As HttpServerUtility = New HttpContext(New Peticion(Folder)).Server
        Directory.CreateDirectory(Folder & "datos")
        File.WriteAllLines(Folder & "datos/ExistenciasTanques.txt", {"1,25000,100", "2,18000,0"})
        ' The expected result is each line of the file prefixed with <br>, in file order.
        Assert.Equal("<br>1,25000,100<br>2,18000,0", transfiere_garretec.TransferirExistenciasTanques("datos", Conexion, NumEs, Server))
        ' Port 1 on localhost with a 2-second timeout cannot connect, and the call is expected to
        ' return "0" rather than throw.
        Assert.Equal("0", transfiere_garretec.TransferirExistenciasTanques("datos", "data source=127.0.0.1,1;connect timeout=2", NumEs, Server))
    End Sub

    <Fact>
    Public Sub LaTransferenciaSinConexionSueltaElArchivo()
        AppDomain.CurrentDomain.SetData(".appVPath", "/garretec")
        Dim Server As HttpServerUtility = New HttpContext(New Peticion(Folder)).Server
        Directory.CreateDirectory(Folder & "datos")
        File.WriteAllLines(Folder & "datos/ExistenciasTanques.txt", {"1,25000,100"})
        Assert.Equal("0", transfiere_garretec.TransferirExistenciasTanques("datos", "data source=127.0.0.1,1;connect timeout=2", NumEs, Server))
        ' Overwriting the file right after the failed call throws an IOException if the transfer
        ' left it open, so the test passes only if the file was released.
        File.WriteAllLines(Folder & "datos/ExistenciasTanques.txt", {"2,18000,0"})
    End Sub
End Class
