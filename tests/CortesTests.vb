Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Cortes de turno (014, /garretec/gasolinera/corteturno/): vista previa y aplicacion del corte,
' reporte inicial y su copia en Excel, consulta de un corte cerrado. Posiciones y productos 66x.
Public Class CortesTests
    ''' <summary>
    ''' Redirect locations from the site carry a "/garretec" prefix that Ruta lacks, so the tests
    ''' strip that prefix before putting Url in front of a Location.
    ''' </summary>
    Private Const Ruta As String = "/gasolinera/corteturno/"
    ''' <summary>
    ''' Every position made by Posicion gets Corte as its last cut, and Hora(n) counts hours from
    ''' it: Hora(12) is 05/01/2026 18:00, the FechaHasta most tests send.
    ''' </summary>
    Private ReadOnly Corte As Date = New Date(2026, 1, 5, 6, 0, 0)

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so this runs before every test; products 661-663
    ''' are inserted only when missing, so repeated runs never duplicate them.
    ''' </summary>
    Public Sub New()
        For Each P In {661, 662, 663}
            If Consultar("Select Producto From TProductos Where Producto = @p0", P).Rows.Count = 0 Then
                ' The description is picked by P - 661 as an index: 661 gives "Magna 66" and 663
                ' gives "Diesel 66". Price is fixed at 20.
                Ejecutar("Insert TProductos (Producto, Descripcion, Precio) Values (@p0, @p1, 20)", P, {"Magna 66", "Premium 66", "Diesel 66"}(P - 661))
            End If
        Next
    End Sub

    ' Una posicion de carga nueva con sus productos, su ultimo corte en Corte y sin ventas.
    Private Sub Posicion(ByVal Num As Integer, ByVal P1 As Integer, Optional ByVal P2 As Integer = 0, Optional ByVal P3 As Integer = 0)
        ' Both statements go in one batch with the same @p0. Deleting the movements as well means
        ' the position starts with no sales, whatever earlier runs left behind.
        Ejecutar("Delete TPosCarga Where NumEs = 1 and NumPosCarga = @p0 Delete TMovs Where NumPosCarga = @p0", Num)
        ' Unused product slots are stored as 0. FechaCorte set to Corte is where the next cut of
        ' this position starts.
        Ejecutar("Insert TPosCarga (NumEs, NumPosCarga, Descripcion, Producto1, Producto2, Producto3, FechaCorte) Values (1, @p0, @p1, @p2, @p3, @p4, @p5)",
                 Num, "Pos " & Num, P1, P2, P3, Corte)
    End Sub

    ''' <summary>
    ''' Every sale is inserted with TipoMov 2 and no NumCorte. Totalizador is the pump reading after
    ''' the sale, so a reading minus its volume gives the reading before it.
    ''' </summary>
    Private Sub Venta(ByVal Pos As Integer, ByVal Producto As Integer, ByVal Fecha As Date, ByVal Volumen As Double, ByVal Monto As Decimal, ByVal Totalizador As Double)
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Fecha, Volumen, Monto, Totalizador) Values (1, @p0, @p1, 2, @p2, @p3, @p4, @p5)",
                 Pos, Producto, Fecha, Volumen, Monto, Totalizador)
    End Sub

    Private Function Hora(ByVal Horas As Integer) As Date
        Return Corte.AddHours(Horas)
    End Function

    ''' <summary>
    ''' Liga is relative to Ruta. The call blocks on Result, and redirects come back as the raw
    ''' response that the tests inspect.
    ''' </summary>
    Private Function Pagina(ByVal C As HttpClient, ByVal Liga As String) As HttpResponseMessage
        Return C.GetAsync(Url & Ruta & Liga).Result
    End Function

    ' Valor del campo de texto u oculto de la forma.
    Private Function Campo(ByVal Html As String, ByVal Nombre As String) As String
        ' The pattern finds the first input tag whose name equals Nombre. Nombre goes into the
        ' pattern unescaped, so names such as __VIEWSTATE match literally.
        Dim M = Regex.Match(Html, "<input[^>]*name=""" & Nombre & """[^>]*>")
        ' When no tag matched, M.Value is empty, the inner match fails and the result is "".
        ' Entities such as &amp; are decoded before the value is compared.
        Return WebUtility.HtmlDecode(Regex.Match(M.Value, "value=""([^""]*)""").Groups(1).Value)
    End Function

    ' Vista previa de corte_turno2 (con inicio de sesion) y, si hay descripcion, Aplicar Corte.
    Private Function CorteTurno2(ByVal C As HttpClient, ByVal PosAut As String, ByVal FechaHasta As String, ByRef Html As String, Optional ByVal Descripcion As String = Nothing) As HttpResponseMessage
        ' FechaHasta is escaped, so "05/01/2026 18:00" travels as 05%2F01%2F2026%2018%3A00.
        Dim Liga As String = Ruta & "corte_turno2.aspx?PosAut=" & PosAut & "&FechaHasta=" & Uri.EscapeDataString(FechaHasta)
        Dim R = Entrar(C, Liga)
        Html = R.Content.ReadAsStringAsync().Result
        ' Without a description only the preview is wanted. A non-OK status, such as the redirect
        ' for unknown positions, is returned as is with nothing posted.
        If Descripcion Is Nothing OrElse R.StatusCode <> HttpStatusCode.OK Then Return R
        ' The post carries the WebForms state plus the totals and start date the preview showed,
        ' so the server applies the cut with the values it displayed. Only these five fields and
        ' the two fixed pairs are sent.
        Dim Datos As New Dictionary(Of String, String) From {{"CDescripcion", Descripcion}, {"BtnAplicarCorte", "Aplicar Corte"}}
        For Each Nombre In {"__VIEWSTATE", "__EVENTVALIDATION", "CFechaInicial", "CVolumenTotal", "CMontoTotal"}
            Datos(Nombre) = Campo(Html, Nombre)
        Next
        ' The post goes back to the same URL, query string included, so the server sees the same
        ' positions and FechaHasta.
        Return C.PostAsync(Url & Liga, New FormUrlEncodedContent(Datos)).Result
    End Function

    <Fact>
    Public Sub AplicarCorteMarcaLasVentasYGuardaTotalizadoresPorProducto()
        ' Position 661 carries products 661 and 662. Position 662 has only 661 and never gets a
        ' sale, so it must still appear in the detail with zeros.
        Posicion(661, 661, 662) : Posicion(662, 661)
        ' Hora(-1) is before Corte and stays out of the cut. The other three add up to amount
        ' 200+400+231 = 831 and volume 10+20+10.5 = 40.5.
        Venta(661, 661, Hora(-1), 5, 100, 1000)
        Venta(661, 661, Hora(4), 10, 200, 1010)
        Venta(661, 661, Hora(5), 20, 400, 1030)
        Venta(661, 662, Hora(6), 10.5, 231, 510.5)
        Dim C = Cliente(), Html As String = ""
        Dim R = CorteTurno2(C, "661,662", "05/01/2026 18:00", Html, "Corte 661")
        ' These fields are read from the preview HTML that was captured before the post.
        Assert.Equal("831", Campo(Html, "CMontoTotal"))
        Assert.Equal("40.5", Campo(Html, "CVolumenTotal"))
        Assert.Equal("05/01/2026 06:00:00", Campo(Html, "CFechaInicial"))
        ' A successful apply answers 302 back to corte_turno1, carrying the same date and hour.
        Assert.Equal(HttpStatusCode.Found, R.StatusCode)
        Assert.Contains("corte_turno1.aspx?Fecha=05/01/2026&Hora=18:00", R.Headers.Location.ToString())

        ' Ordering by NumCorte descending picks the newest cut with this description, since
        ' earlier runs leave older ones.
        Dim Encabezado = Consultar("Select NumCorte, Monto, FechaInicial, FechaFinal, NumUsuarioGarretec From TCortesTurno Where Descripcion = 'Corte 661' Order By NumCorte Desc").Rows(0)
        Dim NumCorte As Integer = CInt(Encabezado("NumCorte"))
        Assert.Equal(831D, CDec(Encabezado("Monto")))
        ' FechaInicial comes from the position's last FechaCorte (Corte), and FechaFinal is
        ' FechaHasta, Hora(12).
        Assert.Equal(Corte, CDate(Encabezado("FechaInicial")))
        Assert.Equal(Hora(12), CDate(Encabezado("FechaFinal")))
        Assert.Equal(1, CInt(Encabezado("NumUsuarioGarretec")))
        Dim D = Consultar("Select * From TCortesTurnoDetalles Where NumCorte = @p0 Order By NumPosCarga", NumCorte)
        Assert.Equal(2, D.Rows.Count)
        ' For 661, product 661 runs from 1000 to 1030 (1010 - 10 before its first sale in the
        ' window), volume 30 and amount 200+400 = 600. Product 662 runs from 510.5 - 10.5 = 500.
        ' Position 662 is all zeros.
        Dim Esperado(,) As Object = {{661, 831D, 661, 1000.0, 1030.0, 30.0, 600D, 662, 500.0, 510.5, 10.5, 231D},
                                     {662, 0D, 661, 0.0, 0.0, 0.0, 0D, 0, 0.0, 0.0, 0.0, 0D}}
        Dim Columnas = {"NumPosCarga", "Monto", "Producto1", "TotalizadorInicial1", "TotalizadorFinal1", "Volumen1", "Monto1",
                        "Producto2", "TotalizadorInicial2", "TotalizadorFinal2", "Volumen2", "Monto2"}
        For f = 0 To 1
            For k = 0 To Columnas.Length - 1
                ' Both sides go through CDbl so that Integer, Decimal and Double cells compare as
                ' numbers.
                Assert.Equal(CDbl(Esperado(f, k)), CDbl(D.Rows(f)(Columnas(k))))
            Next
        Next
        ' Only the three sales inside the window are stamped with the cut; the Hora(-1) sale keeps
        ' NumCorte empty.
        Assert.Equal(3, CInt(Consultar("Select Count(*) From TMovs Where NumCorte = @p0", NumCorte).Rows(0)(0)))
        ' Position 662 moves its FechaCorte to FechaHasta even without sales, so its next cut
        ' starts there.
        Assert.Equal(Hora(12), CDate(Consultar("Select FechaCorte From TPosCarga Where NumEs = 1 and NumPosCarga = 662").Rows(0)(0)))
    End Sub

    ' Nombre de la casilla de la posicion en la lista de corte_turno1.
    Private Function Casilla(ByVal Html As String, ByVal Posicion As String) As String
        ' Returns the name of the input placed right before the label whose text is Posicion, or
        ' "" when there is none. Posicion goes into the pattern unescaped.
        Return Regex.Match(Html, "name=""([^""]+)""[^>]*><label for=""[^""]+"">" & Posicion & "</label>").Groups(1).Value
    End Function

    <Fact>
    Public Sub ElCorteSeEligeEnCorteTurno1YAlAplicarloRegresaAElla()
        Posicion(665, 661)
        Venta(665, 661, Hora(2), 10, 200, 1010)
        Dim C = Cliente(), Primera As String = Ruta & "corte_turno1.aspx"
        Dim Html As String = Entrar(C, Primera).Content.ReadAsStringAsync().Result
        ' The position is checked by sending "on" under the checkbox name found by Casilla,
        ' together with date, hour and the Siguiente button.
        Dim R = Enviar(C, Primera, Html, Pares(Casilla(Html, "Pos 665"), "on", "CFecha", "05/01/2026", "CHora", "18:00", "BtnSiguiente", "Siguiente"))
        Dim Segunda As String = R.Headers.Location.ToString().Substring("/garretec".Length)
        ' PosAut lists the checked position, and FechaHasta comes encoded with lowercase %2f and +
        ' for the space.
        Assert.Equal(Ruta & "corte_turno2.aspx?PosAut=665&FechaHasta=05%2f01%2f2026+18%3a00", Segunda)
        ' Atras regresa con la posicion marcada.
        R = Enviar(C, Segunda, C.GetStringAsync(Url & Segunda).Result, Pares("BtnAtras", "Atras"))
        Html = C.GetStringAsync(Url & R.Headers.Location.ToString().Substring("/garretec".Length)).Result
        ' After Atras the checkbox of Pos 665 comes back checked.
        Assert.Matches("checked=""checked""[^>]*><label for=""[^""]+"">Pos 665<", Html)
        ' No checkbox name is sent here, yet Siguiente leads to the same second page, using the
        ' selection the page came back with.
        R = Enviar(C, Primera, Html, Pares("CFecha", "05/01/2026", "CHora", "18:00", "BtnSiguiente", "Siguiente"))
        Assert.Equal("/garretec" & Segunda, R.Headers.Location.ToString())
        R = Enviar(C, Segunda, C.GetStringAsync(Url & Segunda).Result, Pares("CDescripcion", "Corte 665", "BtnAplicarCorte", "Aplicar Corte"))
        Html = C.GetStringAsync(Url & R.Headers.Location.ToString().Substring("/garretec".Length)).Result
        ' After applying, corte_turno1 reopens with the cut's date and hour already filled in.
        Assert.Equal("05/01/2026", Campo(Html, "CFecha"))
        Assert.Equal("18:00", Campo(Html, "CHora"))
        ' 200 is the amount of the only sale, which lies inside the window.
        Assert.Equal(200D, CDec(Consultar("Select Monto From TCortesTurno Where Descripcion = 'Corte 665'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ReporteInicialMuestraTotalizadoresYTotalesPorProductoSinCerrarElTurno()
        Posicion(663, 661, 662, 663)
        ' This sale is at Hora(-2) and stays out of the report, but its reading of 2000 is the
        ' Magna starting reading: 2010 - 10.
        Venta(663, 661, Hora(-2), 4, 80, 2000)
        Venta(663, 661, Hora(1), 10, 200, 2010)
        Venta(663, 662, Hora(2), 8, 176, 308)
        Venta(663, 663, Hora(3), 12.25, 245, 1012.25)
        Dim C = Cliente()
        ' The preview page is opened only to start the session; the report is then fetched with
        ' the same client.
        Entrar(C, Ruta & "corte_turno2.aspx?PosAut=663&FechaHasta=05%2F01%2F2026%2018%3A00")
        Dim T As String = Texto(Pagina(C, "reporte_inicial_corte_turno.aspx?PosCargas=663&FechaHasta=05/01/2026%2018:00").Content.ReadAsStringAsync().Result)
        Assert.Contains("Hasta la Fecha: 05/01/2026 18:00", T)
        ' Each row reads: position, product, volume, amount, starting reading, ending reading,
        ' volume.
        Assert.Contains("663 Magna 66 10 200.0000 2000 2010 10 ", T)
        Assert.Contains("663 Premium 66 8 176.0000 300 308 8 ", T)
        Assert.Contains("663 Diesel 66 12.25 245.0000 1000 1012.25 12.25 ", T)
        ' Totals are searched only after "Totales", so the per-position rows above cannot satisfy
        ' them: 10+8+12.25 = 30.25 and 200+176+245 = 621.
        For Each Total In {"Magna 66 10.00 $200.00", "Premium 66 8.00 $176.00", "Diesel 66 12.25 $245.00", "30.25 $621.00"}
            Assert.Contains(Total, T.Substring(T.IndexOf("Totales")))
        Next
        ' The report is read-only: no movement of the position gets a cut number.
        Assert.Equal(0, CInt(Consultar("Select Count(*) From TMovs Where NumPosCarga = 663 and NumCorte <> 0").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub LaCopiaEnExcelLlevaLasMismasFilasYElTituloSoloSiSePide()
        ' Product 662 sells nothing; only Magna and Diesel must show in the rows and totals.
        Posicion(664, 661, 662, 663)
        Venta(664, 661, Hora(1), 10, 200, 110)
        Venta(664, 663, Hora(2), 3, 60, 53)
        Dim C = Cliente()
        Entrar(C, Ruta & "corte_turno2.aspx?PosAut=664&FechaHasta=05%2F01%2F2026%2018%3A00")
        ' ConTitulo=1 asks for the heading, which "Servicio Garretec" stands for in the asserts
        ' below.
        Dim R = Pagina(C, "reporte_inicial_corte_turno_excel.aspx?PosCargas=664&FechaHasta=05/01/2026%2018:00&ConTitulo=1")
        Assert.Equal("application/vnd.ms-excel", R.Content.Headers.ContentType.MediaType)
        Dim T As String = Texto(R.Content.ReadAsStringAsync().Result)
        Assert.Contains("Servicio Garretec", T)
        Assert.Contains("664 Magna 66 10 200.0000 100 110 10 ", T)
        Assert.Contains("664 Diesel 66 3 60.0000 50 53 3 ", T)
        ' 10 + 3 = 13 litres and 200 + 60 = 260 in the grand total.
        For Each Total In {"Magna 66 10.00 $200.00", "Diesel 66 3.00 $60.00", "13.00 $260.00"}
            Assert.Contains(Total, T.Substring(T.IndexOf("Totales")))
        Next
        ' With ConTitulo=0 the heading disappears but the rows stay the same.
        T = Texto(Pagina(C, "reporte_inicial_corte_turno_excel.aspx?PosCargas=664&FechaHasta=05/01/2026%2018:00&ConTitulo=0").Content.ReadAsStringAsync().Result)
        Assert.DoesNotContain("Servicio Garretec", T)
        Assert.Contains("664 Magna 66 10 ", T)
    End Sub

    <Fact>
    Public Sub LaConsultaDeUnCorteMuestraEncabezadoTotalizadoresYMovimientos()
        Posicion(665, 661, 662)
        ' The cut, its detail and its movement are written straight to the tables, so the test
        ' covers only the query page.
        Ejecutar("Insert TCortesTurno (NumEs, Monto, Descripcion, NumUsuarioGarretec, FechaInicial, FechaFinal) Values (1, 345.5, 'Corte 665', 1, @p0, @p1)", Corte, Hora(8))
        ' Max(NumCorte) picks the cut just inserted, even when earlier runs left others with this
        ' description.
        Dim NumCorte As Integer = CInt(Consultar("Select Max(NumCorte) From TCortesTurno Where Descripcion = 'Corte 665'").Rows(0)(0))
        Ejecutar("Insert TCortesTurnoDetalles (NumCorte, NumPosCarga, Monto, Producto1, TotalizadorInicial1, TotalizadorFinal1, Volumen1, Monto1, " &
                 "Producto2, TotalizadorInicial2, TotalizadorFinal2, Volumen2, Monto2) Values (@p0, 665, 345.5, 661, 1500, 1512.5, 12.5, 250, 662, 40, 44.5, 4.5, 95.5)", NumCorte)
        Ejecutar("Insert TMovs (NumEs, NumPosCarga, Producto, TipoMov, Fecha, Descripcion, Volumen, Monto, Totalizador, NumCorte) Values (1, 665, 661, 2, @p1, 'Venta 665', 12.5, 250, 1512.5, @p0)", NumCorte, Hora(2))
        Dim C = Cliente()
        Entrar(C, Ruta & "corte_turno2.aspx?PosAut=665&FechaHasta=05%2F01%2F2026%2018%3A00")
        Dim T As String = Texto(Pagina(C, "corte_turno_consulta.aspx?NumCorte=" & NumCorte).Content.ReadAsStringAsync().Result)
        ' Expected text: header dates as dd/MM/yyyy HH:mm:ss (Hora(8) is 14:00), readings with
        ' thousands separators, and the movement's product cut to "Ma" with its date written
        ' yyyy-MM-dd HH:mm (Hora(2) is 08:00).
        For Each Dato In {"Servicio Garretec", "Fecha Inicial 05/01/2026 06:00:00", "Corte 665", "Fecha Final 05/01/2026 14:00:00", "admin", "$345.50",
                          "665 Magna 66 1,500.00 1,512.50 12.50 $250.00", "665 Premium 66 40.00 44.50 4.50 $95.50",
                          "665 Ma Venta 665 12.5 $250.00 2026-01-05 08:00"}
            Assert.Contains(Dato, T)
        Next
    End Sub

    ' Un corte que no existe lleva a la pagina de error; cada consulta devuelve su conexion.
    <Fact>
    Public Sub LaConsultaDeUnCorteQueNoExisteDevuelveSuConexion()
        Dim C = Cliente()
        Entrar(C, Ruta & "corte_turno2.aspx?PosAut=665&FechaHasta=05%2F01%2F2026%2018%3A00")
        ' The query counts rows of pg_stat_activity that belong to a database, that is, open
        ' server connections.
        Dim Abiertas As String = "Select count(*) From pg_stat_activity Where datname Is Not Null"
        Dim Antes As Integer = CInt(Consultar(Abiertas).Rows(0)(0))
        For i As Integer = 1 To 5
            ' NumCorte=0 matches no cut; each of the five requests must redirect to error.aspx.
            Assert.Contains("error.aspx", Pagina(C, "corte_turno_consulta.aspx?NumCorte=0").Headers.Location.ToString())
        Next
        ' One extra connection is tolerated. If each failed request left its connection open, the
        ' count would rise by five.
        Assert.InRange(CInt(Consultar(Abiertas).Rows(0)(0)), 0, Antes + 1)
    End Sub

    ' Reglas: entran las ventas desde el ultimo corte (inclusive) hasta antes de FechaHasta; el
    ' siguiente corte parte del anterior; una posicion sin ventas sale en ceros; sin posiciones
    ' conocidas la vista previa regresa a corte_turno1.
    <Fact>
    Public Sub ElCorteTomaDesdeElUltimoCorteHastaAntesDeFechaHastaYAdmitePosicionesSinVentas()
        ' Position 667, product 662, never sells, so it is the position with no sales.
        Posicion(666, 661) : Posicion(667, 662)
        ' One second before Corte is out. Exactly at Corte is in (inclusive start). At Hora(12),
        ' which equals FechaHasta, is out. So the first cut totals only 40.
        Venta(666, 661, Corte.AddSeconds(-1), 1, 20, 99)
        Venta(666, 661, Corte, 2, 40, 101)
        Venta(666, 661, Hora(12), 3, 60, 104)
        Dim C = Cliente(), Html As String = ""
        Dim R = CorteTurno2(C, "666,667", "05/01/2026 18:00", Html, "Corte 666")
        Assert.Equal("40", Campo(Html, "CMontoTotal"))
        Assert.Equal(HttpStatusCode.Found, R.StatusCode)
        ' Up to midnight the Hora(12) sale is reported, starting at 104 - 3 = 101, because the
        ' first cut moved FechaCorte to 18:00.
        Dim T As String = Texto(Pagina(C, "reporte_inicial_corte_turno.aspx?PosCargas=666,667&FechaHasta=06/01/2026%2000:00").Content.ReadAsStringAsync().Result)
        Assert.Contains("666 Magna 66 3 60.0000 101 104 3 ", T)
        ' In the HTML report, a position with no sales gets a row of zeros.
        Assert.Contains("667 Premium 66 0 0.0000 0 0 0 ", T)
        T = Texto(Pagina(C, "reporte_inicial_corte_turno_excel.aspx?PosCargas=666,667&FechaHasta=06/01/2026%2000:00").Content.ReadAsStringAsync().Result)
        ' The Excel copy leaves the position with no sales out.
        Assert.DoesNotContain("667 Premium", T)
        ' The second cut starts where the first ended (18:00) and takes only the 60 sale.
        R = CorteTurno2(C, "666", "06/01/2026 00:00", Html, "Corte 666 b")
        Assert.Equal("60", Campo(Html, "CMontoTotal"))
        Assert.Equal("05/01/2026 18:00:00", Campo(Html, "CFechaInicial"))
        Dim D = Consultar("Select D.TotalizadorInicial1, D.TotalizadorFinal1, D.Volumen1 From TCortesTurnoDetalles D, TCortesTurno T " &
                          "Where D.NumCorte = T.NumCorte and T.Descripcion = 'Corte 666 b' and D.NumPosCarga = 666").Rows(0)
        Assert.Equal({101.0, 104.0, 3.0}, {CDbl(D(0)), CDbl(D(1)), CDbl(D(2))})
        ' Only the sale one second before Corte remains without a cut.
        Assert.Equal(1, CInt(Consultar("Select Count(*) From TMovs Where NumPosCarga = 666 and NumCorte = 0").Rows(0)(0)))
        ' No description is passed, so CorteTurno2 returns the redirect of the preview itself.
        ' Position 669 is not set up here, and the preview sends the user back with Nada=1.
        R = CorteTurno2(C, "669", "06/01/2026 00:00", Html)
        Assert.Contains("corte_turno1.aspx?Fecha=06/01/2026&Hora=00:00&Nada=1", R.Headers.Location.ToString())
    End Sub
End Class
