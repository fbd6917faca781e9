Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
''' <summary>
''' Report queries for one station: each public function passes fixed SQL text with a RegReportes to
''' Consulta, which binds the same parameter set every time and returns an open reader that the
''' caller must close.
''' </summary>
Public Class classReportes

    ' The connection string is the one Global.asax sets (Application("Conexion")); there is no ConnectionString setting.
    Private objConn As IDbConnection = New SqlConnection(HttpContext.Current.Application("Conexion"))

    ''' <summary>
    ''' Filter values for one report; of its fields, only FechaInicial, FechaFinal, Ventas,
    ''' PosCargas and PosCarga reach the SQL, through Consulta.
    ''' </summary>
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

    ''' <summary>
    ''' Totals per product of dispenser movements (NumPosCarga &gt; 0) of the session's station in
    ''' the date range, leaving out TipoVenta 6 and 7; rows with Cancelado above 1 count only when
    ''' Ventas is "1". Str(x, 9, 3) returns text, so a volume sum of 1234.5 comes back as 1234.500
    ''' right-aligned in 9 characters.
    ''' </summary>
    Public Function ReporteResumenGasolinera(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select TProductos.Descripcion as Producto, Volumen=Str(Sum(Volumen), 9, 3), Monto=Str(Sum(Monto), 9, 2), Count(*) as NoVentas " & _
            "From TMovs, TProductos Where TMovs.Producto = TProductos.Producto and Fecha Between @FechaInicial and @FechaFinal and NumPosCarga > 0 and " & _
            "(@Ventas = '1' or Cancelado <= 1) and TipoVenta not in (6,7) and NumEs = @NumEs Group By TProductos.Descripcion, TProductos.Producto Order By TProductos.Producto", objReportes)
    End Function

    ''' <summary>
    ''' Received volume per product from 'DR' rows of TRecepcion, reaching the product through the
    ''' tank matched on both NumEs and NumTanque; Monto, VolDocumentado and Dif are the constant 1,
    ''' giving the six column names every Global report shares.
    ''' </summary>
    Public Function ReporteGlobalResumenGasolinera(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("SELECT TProductos.Descripcion as Producto, Sum(TRecepcion.VolumenRecepcion) as Volumen, Count(*) as NumRecepciones, Monto = 1, VolDocumentado = 1, Dif = 1 " & _
            "FROM TRecepcion INNER JOIN TTanques ON TRecepcion.NumEs = TTanques.NumEs AND TRecepcion.NumTanque = TTanques.NumTanque INNER JOIN TProductos ON TTanques.Producto = TProductos.Producto " & _
            "Where TRecepcion.FechaRecepcion Between @FechaInicial and @FechaFinal and TRecepcion.NumEs = @NumEs and TRecepcion.TipoRegistro = 'DR' Group By TProductos.Descripcion", objReportes)
    End Function

    Public Function ReporteConciliacion(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Exec ReporteConciliacionTanquesDispensarios @NumEs, @FechaInicial, @FechaFinal, @Ano", objReportes)
    End Function

    ''' <summary>
    ''' One row per product with Tipo 1 and Producto &gt; 0; each column is a separate correlated
    ''' subquery on TMovs, and isnull turns a product without movements into 0. VolumenTotal counts
    ''' every Cancelado value, VolumenSAT only Cancelado &lt;= 1, and Diferencia sums Monto, not
    ''' volume, of Cancelado = 2 rows.
    ''' </summary>
    Public Function ReporteResumenVentas(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select Descripcion, VolumenTotal=isnull((Select Sum(Volumen) From TMovs Where Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between @FechaInicial and @FechaFinal), 0), " & _
            "VolumenSAT=isnull((Select Sum(Volumen) From TMovs Where Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between @FechaInicial and @FechaFinal and Cancelado <= 1), 0), " & _
            "Diferencia=isnull((Select Sum(Monto) From TMovs Where Producto = TProductos.Producto and NumPosCarga > 0 and Fecha Between @FechaInicial and @FechaFinal and Cancelado = 2), 0) " & _
            "From TProductos Where Tipo = 1 and Producto > 0 Order by Producto", objReportes)
    End Function

    ''' <summary>
    ''' Every 'DR' reception of the station in the range, with tank description and product looked
    ''' up through TTanques on both NumTanque and NumEs, oldest first.
    ''' </summary>
    Public Function ReporteRecepciones(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoRec=NumRecepcion, 'No. Tanque'=NumTanque, Descripcion=(Select Descripcion From TTanques Where NumTanque = TRecepcion.NumTanque and NumEs = TRecepcion.NumEs), " & _
            "Producto=(Select Descripcion From TProductos Where Producto = (Select Producto From TTanques Where NumTanque = TRecepcion.NumTanque and NumEs = TRecepcion.NumEs)), " & _
            "'Volumen Recepcion'=Str(VolumenRecepcion, 9, 3), 'Fecha Recepcion'=FechaRecepcion From TRecepcion " & _
            "Where TRecepcion.FechaRecepcion Between @FechaInicial and @FechaFinal and NumEs = @NumEs and TipoRegistro = 'DR' Order by FechaRecepcion", objReportes)
    End Function

    ''' <summary>
    ''' Same totals as ReporteGlobalResumenGasolinera but with the columns in another order, so code
    ''' reading by position sees a different layout.
    ''' </summary>
    Public Function ReporteGlobalRecepciones(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("SELECT TProductos.Descripcion as Producto, Sum(TRecepcion.VolumenRecepcion) as Volumen, VolDocumentado = 1, Dif = 1, Count(*) as NumRecepciones, Monto = 1 " & _
            "FROM TRecepcion INNER JOIN TTanques ON TRecepcion.NumEs = TTanques.NumEs AND TRecepcion.NumTanque = TTanques.NumTanque INNER JOIN TProductos ON TTanques.Producto = TProductos.Producto " & _
            "Where TRecepcion.FechaRecepcion Between @FechaInicial and @FechaFinal and TRecepcion.NumEs = @NumEs and TipoRegistro = 'DR' Group By TProductos.Descripcion", objReportes)
    End Function

    ''' <summary>
    ''' Lists parent receptions (TipoRegistro '0') and adds the rows pointing to them through
    ''' NumRelacion: 'DD' rows to the documented volume, 'DR' rows to the received volume. Example:
    ''' a parent with VolumenDocumentado 0 and 'DD' rows of 5000 and 3000 shows 8000.00. The product
    ''' comes from the first related row's tank, or from the parent's own tank when that is NULL;
    ''' Convert style 21 cut to 16 characters gives yyyy-mm-dd hh:mi.
    ''' </summary>
    Public Function ReporteDocumentosRecepciones(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoRec=NumRecepcion, Producto=isnull((Select Descripcion From TProductos Where Producto = (Select Producto From TTanques Where NumTanque = " & _
            "(Select Top 1 NumTanque From TRecepcion as TR1 Where(TR1.NumRelacion = TRecepcion.NumRecepcion)))), " & _
            "(Select Descripcion From TProductos Where Producto = (Select Producto From TTanques Where(NumTanque = TRecepcion.NumTanque)))), " & _
            "'Volumen Documentado'=Str(isnull((Select Sum(VolumenDocumentado) From TRecepcion as TR1 Where TR1.NumRelacion = TRecepcion.NumRecepcion and TR1.TipoRegistro = 'DD'),0)+VolumenDocumentado, 9, 2), " & _
            "'Volumen Recepcion'=Str(isnull((Select Sum(VolumenRecepcion) From TRecepcion as TR1 Where TR1.NumRelacion = TRecepcion.NumRecepcion and TR1.TipoRegistro = 'DR'),0)+VolumenRecepcion, 9, 2), " & _
            "Diferencia = 1, 'Fecha' = Convert(Char(16), FechaRecepcion, 21) From TRecepcion " & _
            "Where TRecepcion.FechaRecepcion Between @FechaInicial and @FechaFinal and NumEs = @NumEs and TipoRegistro = '0' Order by FechaRecepcion", objReportes)
    End Function

    ''' <summary>
    ''' Each tank reading of the station in the range; volume is text with three decimals, and
    ''' temperature fits 5 characters with two decimals, so 23.456 shows as 23.46.
    ''' </summary>
    Public Function ReporteExistencias(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoExis=NumMovTanque, NoEs=NumEs, NoTanque=NumTanque, Descripcion=(Select Descripcion From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs), " & _
            "Producto=(Select Descripcion From TProductos Where Producto = (Select Producto From TTanques Where NumTanque = TExistenciasTanques.NumTanque and NumEs = TExistenciasTanques.NumEs)), " & _
            "'Volumen Total'=Str(VolumenTotal, 9, 3), 'Temperatura'=Str(Temperatura, 5, 2), 'Fecha'=Fecha From TExistenciasTanques " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and NumEs = @NumEs Order by Fecha", objReportes)
    End Function

    ''' <summary>
    ''' Per product this averages the readings' volume instead of summing it, and NumRecepciones
    ''' holds the number of readings averaged.
    ''' </summary>
    Public Function ReporteGlobalExistencias(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("SELECT TProductos.Descripcion as Producto, AVG(TExistenciasTanques.VolumenTotal) as Volumen, Count(*) as NumRecepciones, Monto = 1, VolDocumentado = 1, Dif = 1 " & _
            "FROM TExistenciasTanques INNER JOIN TTanques ON TExistenciasTanques.NumEs = TTanques.NumEs AND TExistenciasTanques.NumTanque = TTanques.NumTanque INNER JOIN TProductos ON TTanques.Producto = TProductos.Producto " & _
            "Where TExistenciasTanques.Fecha Between @FechaInicial and @FechaFinal and TExistenciasTanques.NumEs = @NumEs Group By TProductos.Descripcion", objReportes)
    End Function

    ''' <summary>
    ''' Movement-by-movement list behind ReporteResumenGasolinera, with the same filters, ordered by
    ''' date.
    ''' </summary>
    Public Function ReporteVentasGeneral(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoMov=NumMov, Fecha, NoEs=NumEs, PC=NumPosCarga, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), " & _
            "Descripcion, Volumen=Str(Volumen, 9, 2), Monto=Str(Monto, 9, 2) From TMovs " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and NumPosCarga > 0 and (@Ventas = '1' or Cancelado <= 1) and TipoVenta not in (6,7) and NumEs = @NumEs Order By Fecha", objReportes)
    End Function

    ''' <summary>
    ''' Same movements summed per product code; the sums stay numeric here, and the description
    ''' comes from a correlated subquery on TProductos.
    ''' </summary>
    Public Function ReporteGlobalVentasGeneral(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(Volumen) as Volumen, Sum(Monto) as Monto, NumRecepciones = 1, VolDocumentado = 1, Dif = 1 From TMovs " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and NumPosCarga > 0 and (@Ventas = '1' or Cancelado <= 1) and TipoVenta not in (6,7) and NumEs = @NumEs Group By Producto Order By Producto", objReportes)
    End Function

    ''' <summary>
    ''' Groups by IEPS value and product, so a product sold at two IEPS values gives two rows.
    ''' Unlike the other sales reports, Cancelado above 1 is excluded whatever Ventas holds, only
    ''' TipoMov 2 and 3 count, and TotalIEPS, SubTotal and IVA are the constant 1.
    ''' </summary>
    Public Function ReporteVentasConIEPS(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("SELECT TProductos.Descripcion, TMovs.IEPS, Volumen = Sum(TMovs.Volumen), TotalIEPS = 1, SubTotal = 1, IVA = 1, Monto = Sum(TMovs.Monto) " & _
            "FROM TMovs INNER JOIN TProductos ON TMovs.Producto = TProductos.Producto WHERE TProductos.Producto > 0 AND TProductos.Tipo = 1 AND TMovs.NumPosCarga > 0 AND " & _
            "TMovs.Cancelado <= 1 AND TMovs.TipoMov in (2, 3) AND TipoVenta not in (6,7) and TMovs.NumES = @NumEs AND TMovs.Fecha Between @FechaInicial and @FechaFinal " & _
            "GROUP BY TMovs.IEPS, TProductos.Descripcion ORDER BY TMovs.IEPS", objReportes)
    End Function

    ''' <summary>
    ''' The only report with a half-open range, Fecha &gt;= FechaInicial and &lt; FechaFinal, so a
    ''' movement exactly at FechaFinal is left out. TipoVenta 6 and 7 are not removed and appear
    ''' under their own description; both description columns share the name Descripcion.
    ''' </summary>
    Public Function ReporteResumenTipoVentas(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("SELECT TTipoVenta.Descripcion, TProductos.Descripcion, Sum(TMovs.Volumen) as Volumen, Sum(TMovs.Monto) as Monto FROM TProductos, TMovs, TTipoVenta " & _
            "WHERE TProductos.Producto = TMovs.Producto and TMovs.TipoVenta = TTipoVenta.TipoVenta and TMovs.Fecha >= @FechaInicial AND TMovs.Fecha < @FechaFinal AND " & _
            "TProductos.Producto > 0 AND (@Ventas = '1' or Cancelado <= 1) and TMovs.NumES = @NumEs AND TMovs.NumPosCarga > 0 " & _
            "Group By TTipoVenta.Descripcion, TProductos.Descripcion ORDER BY TTipoVenta.Descripcion, TProductos.Descripcion", objReportes)
    End Function

    ''' <summary>
    ''' CharIndex finds a position only as a whole entry of the list that Consulta wraps in commas,
    ''' and LTrim removes the padding Str puts before the number. Example: PosCargas "1,12" becomes
    ''' ",1,12,"; position 1 looks for ",1," and matches, while position 2 finds nothing. A space
    ''' after a comma in the list stops the following entry from matching.
    ''' </summary>
    Public Function ReporteResumenPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoEs=NumEs, PC=NumPosCarga, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Volumen=Str(Sum(Volumen), 9, 3), Sum(Monto) as Monto, Count(*) as NoVentas From TMovs " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and CharIndex(',' + LTrim(Str(NumPosCarga)) + ',', @PosCargas) > 0 and (@Ventas = '1' or Cancelado <= 1) and TipoVenta not in (6,7) and NumEs = @NumEs " & _
            "Group By NumPosCarga, Producto, NumEs Order By NumPosCarga", objReportes)
    End Function

    ''' <summary>
    ''' Per-product totals over the same positions and filters as ReporteResumenPosCarga.
    ''' </summary>
    Public Function ReporteGlobalResumenPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(Volumen) as Volumen, Sum(Monto) as Monto, NumRecepciones = 1, VolDocumentado = 1, Dif = 1 From TMovs " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and CharIndex(',' + LTrim(Str(NumPosCarga)) + ',', @PosCargas) > 0 and (@Ventas = '1' or Cancelado <= 1) and TipoVenta not in (6,7) and NumEs = @NumEs " & _
            "Group By Producto Order By Producto", objReportes)
    End Function

    Public Function ReporteVentasPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoMov=NumMov, FechaIni, Fecha, PC=NumPosCarga, Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Volumen=Str(Volumen, 9, 2), 'Tot. Ant'=Totalizador-Volumen, 'Tot.'=Totalizador From TMovs " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and NumPosCarga = @PosCarga and NumEs = @NumEs Order By Producto, Fecha", objReportes)
    End Function

    ''' <summary>
    ''' Per-product totals of the same single position and dates, again without Cancelado or
    ''' TipoVenta filters.
    ''' </summary>
    Public Function ReporteGlobalVentasPosCarga(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select Producto=(Select Descripcion From TProductos Where Producto = TMovs.Producto), Sum(Volumen) as Volumen, Sum(Monto) as Monto, NumRecepciones = 1, VolDocumentado = 1, Dif = 1 From TMovs " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and NumPosCarga = @PosCarga and NumEs = @NumEs Group By Producto Order By Producto", objReportes)
    End Function

    ''' <summary>
    ''' Compares volume sold with the totalizer change per position and product: the start is the
    ''' lowest Totalizador - Volumen and the end is the highest Totalizador. Example: movements of
    ''' 20 and 30 with totalizers 1020 and 1050 give start 1000, end 1050, change 50 and Diferencias
    ''' |50 - 50| = 0. Rows with Totalizador 0 or less are skipped.
    ''' </summary>
    Public Function ReporteTotalizadores(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoEs=NumEs, PC=NumPosCarga, TProductos.Descripcion, 'Ventas Registradas'=Str(Sum(Volumen), 9, 3), 'Totalizador Inicial'=Str(Min(Totalizador-Volumen), 12, 2), " & _
            "'Totalizador Final'=Str(Max(Totalizador), 12 , 2), 'Diferencia Totalizadores'=Str(Max(Totalizador)-Min(Totalizador-Volumen), 10, 2), " & _
            "'Diferencias'=Str(Abs(Sum(Volumen)-(Max(Totalizador)-Min(Totalizador-Volumen))), 12, 2) From TMovs, TProductos " & _
            "Where TMovs.Producto = TProductos.Producto and Fecha Between @FechaInicial and @FechaFinal and CharIndex(',' + LTrim(Str(NumPosCarga)) + ',', @PosCargas) > 0 and NumEs = @NumEs and Totalizador > 0 " & _
            "Group By NumPosCarga, TProductos.Descripcion, NumEs Order By NumPosCarga", objReportes)
    End Function

    ''' <summary>
    ''' One row per detail of each shift cut whose FechaFinal is in the range, with initial and
    ''' final totalizers for up to two products; style 20 cut to 16 characters gives yyyy-mm-dd
    ''' hh:mi.
    ''' </summary>
    Public Function ReporteCortesTurno(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoEs=NumEs, PC=NumPosCarga, Monto=Str(TCortesTurnoDetalles.Monto, 14, 2), 'Desc'=Descripcion, " & _
            "Prod1=(Select Descripcion From TProductos Where Producto = TCortesTurnoDetalles.Producto1), TotIni1=Str(TotalizadorInicial1, 14, 2), TotFin1=Str(TotalizadorFinal1, 14, 2), " & _
            "Prod2=(Select Descripcion From TProductos Where Producto = TCortesTurnoDetalles.Producto2), TotIni2=Str(TotalizadorInicial2, 14, 2), TotFin2=Str(TotalizadorFinal2, 14, 2), " & _
            "Fecha=convert(char(16),Fecha,20) From TCortesTurno, TCortesTurnoDetalles " & _
            "Where TCortesTurno.NumCorte = TCortesTurnoDetalles.NumCorte and FechaFinal Between @FechaInicial and @FechaFinal and NumEs = @NumEs Order by Fecha", objReportes)
    End Function

    ''' <summary>
    ''' Sends two statements in one command: MovsCorte copies the movements of the period's cuts
    ''' into the temporary table #TMovsCorte, then the select totals them per product. MovsCorte
    ''' ends in a space so the two statements stay apart, and the cut filter is applied in both.
    ''' </summary>
    Public Function ReporteGlobalCortesTurno(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta(MovsCorte & "Select Producto=(Select Descripcion From TProductos Where Producto = #TMovsCorte.Producto), Sum(Volumen) as Volumen, Sum(Monto) as Monto, NumRecepciones = 1, VolDocumentado = 1, Dif = 1 " & _
            "From #TMovsCorte Where (@Ventas = '1' or Cancelado <= 1) and NumCorte in (Select NumCorte From TCortesTurno Where FechaFinal Between @FechaInicial and @FechaFinal and NumEs = @NumEs) Group By Producto", objReportes)
    End Function

    ''' <summary>
    ''' Afectado takes the first non-NULL of fifteen lookups in the order written, from TTanques
    ''' down to the station's Siglas in TEstaciones, and 0 if none matches. Each lookup needs its
    ''' key above 0, so an entry with only NumEs set falls through to the station; the TPosCarga,
    ''' TDispensarios, TImpresoras and TEstacionesTrabajo lookups also match the entry's NumEs.
    ''' </summary>
    Public Function ReporteBitacora(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select Folio, Descripcion, Fecha, SobreNombre=(Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TBitacoraGarretec.NumUsuarioGarretec), " & _
            "Afectado=(isnull((Select Descripcion From TTanques Where NumTanque = TBitacoraGarretec.NumTanque and NumTanque > 0), " & _
            "isnull((Select Str(NumRecepcion) From TRecepcion Where NumRecepcion = TBitacoraGarretec.NumRecepcion and NumRecepcion > 0), " & _
            "isnull((Select Descripcion From TControladoresTanques Where NumControladorTanques = TBitacoraGarretec.NumControladorTanques and NumControladorTanques > 0), " & _
            "isnull((Select SobreNombre From TUsuariosGarretec Where NumUsuarioGarretec = TBitacoraGarretec.NumUsu and NumUsuarioGarretec > 0), " & _
            "isnull((Select Siglas From TEmpresas Where NumEmpresa = TBitacoraGarretec.NumEmpresa and NumEmpresa > 0), " & _
            "isnull((Select Str(NumFactura) From TFacturas Where NumFactura = TBitacoraGarretec.NumFactura and NumFactura > 0), " & _
            "isnull((Select Descripcion+Str(NumFacturaSerie) From TSeriesFact Where NumSerie = TBitacoraGarretec.NumSerie and NumSerie > 0), " & _
            "isnull((Select Descripcion From TTFormatoFactura Where NumFormatoFactura = TBitacoraGarretec.NumFormatoFactura and NumFormatoFactura > 0), " & _
            "isnull((Select Str(NumCambioDePrecio) From TCambiosDePrecio Where NumCambioDePrecio = TBitacoraGarretec.NumCambioDePrecio and NumCambioDePrecio > 0), " & _
            "isnull((Select Descripcion From TPosCarga Where NumPosCarga = TBitacoraGarretec.NumPosCarga and NumPosCarga > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
            "isnull((Select Descripcion From TDispensarios Where NumDispensario = TBitacoraGarretec.NumDispensario and NumDispensario > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
            "isnull((Select Descripcion From TImpresoras Where NumImpresora = TBitacoraGarretec.NumImpresora and NumImpresora > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
            "isnull((Select Descripcion From TProductos Where Producto = TBitacoraGarretec.NumProducto and Producto > 0), " & _
            "isnull((Select Descripcion From TEstacionesTrabajo Where NumEstacionTrabajo = TBitacoraGarretec.NumEstacionTrabajo and NumEstacionTrabajo > 0 and TBitacoraGarretec.NumEs = NumEs), " & _
            "isnull((Select Siglas From TEstaciones Where NumEs = TBitacoraGarretec.NumEs and NumEs > 0),0)))))))))))))))) From TBitacoraGarretec " & _
            "Where Fecha Between @FechaInicial and @FechaFinal and NumEs = @NumEs Order by Fecha", objReportes)
    End Function

    ''' <summary>
    ''' Builds one HTML fragment per company with &lt;br&gt; breaks and ignores every parameter,
    ''' dates included; NumEmpresa 0 and rows whose RazonSocial is 'BORRADO.' are left out. With +
    ''' concatenation, any NULL part makes the whole Empresa value NULL under SQL Server's default
    ''' settings.
    ''' </summary>
    Public Function ReporteListadoEmpresas(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select Empresa=RazonSocial+'<br>'+Direccion+' Col.:'+LTrim(RTrim(Colonia))+'<br>'+Ciudad+', '+(Select Descripcion From TEstados Where Estado = TEmpresas.Estado)+'<br>RFC: '+RFC+' Tel.:'+Telefono " & _
            "From TEmpresas Where NumEmpresa > 0 and RazonSocial <> 'BORRADO.' Order By RazonSocial", objReportes)
    End Function

    ''' <summary>
    ''' Reads TMovAuxiliar of the GarretecBak database on the same server by three-part name,
    ''' filtering only by date and not by station.
    ''' </summary>
    Public Function ReporteMovimientosDepurados(ByVal objReportes As RegReportes) As SqlDataReader
        Return Consulta("Select NoEs=NumEs, NoMov=NumMov, PC=NumPosCarga, Fecha=convert(char(16),Fecha,20), Descripcion, SiglasEmp, Volumen=Str(Volumen, 9, 3), Monto=Str(Monto, 14, 2), Saldo=Str(Saldo, 14, 2) " & _
            "From GarretecBak..TMovAuxiliar Where Fecha Between @FechaInicial and @FechaFinal", objReportes)
    End Function

    ''' <summary>
    ''' Returns Nothing rather than a reader, so callers must check before reading or closing it.
    ''' </summary>
    Public Function ReporteAlarmaDispensarios(ByVal objReportes As RegReportes) As SqlDataReader
        Return Nothing
    End Function

    ' Movements of the shift cuts of the period, for the shift-cut totals.
    Private Const MovsCorte As String = "Select Volumen, Monto, NumPosCarga, NumCorte, Producto, Cancelado into #TMovsCorte From TMovs " & _
        "WHERE NumCorte in (Select NumCorte From TCortesTurno Where FechaFinal Between @FechaInicial and @FechaFinal and NumEs = @NumEs) "

    ' Runs one report query of reporte_dispensarios with the conditions as parameters, on a connection
    ' of its own that closes with the reader, so a page can bind two reports at once.
    Private Function Consulta(ByVal Cadena As String, ByVal objReportes As RegReportes) As SqlDataReader
        ' Only the connection string is taken from objConn; each call opens its own SqlConnection
        ' because a reader keeps its connection busy until it is closed.
        Dim Conn As New SqlConnection(objConn.ConnectionString)
        Dim comm As New SqlCommand(Cadena, Conn)
        ' All seven parameters are added to every query, whether or not its text uses them; SQL
        ' Server accepts unused ones.
        comm.Parameters.AddWithValue("@FechaInicial", objReportes.FechaInicial)
        comm.Parameters.AddWithValue("@FechaFinal", objReportes.FechaFinal)
        ' The station comes from the session, not from RegReportes; a missing session value
        ' becomes 0 under CInt.
        comm.Parameters.AddWithValue("@NumEs", CInt(HttpContext.Current.Session("NumEs")))
        ' Appending "" turns a Nothing Ventas into a string, since AddWithValue with Nothing
        ' leaves the parameter without a value and the query fails.
        comm.Parameters.AddWithValue("@Ventas", objReportes.Ventas & "")
        ' Example: Ventas "1" sends @Ano = 2; any other value, Nothing included, sends 1.
        comm.Parameters.AddWithValue("@Ano", If(objReportes.Ventas = "1", 2, 1))
        ' The surrounding commas let the CharIndex tests match the first and last entries too, as
        ' in ",1,12," for "1,12".
        comm.Parameters.AddWithValue("@PosCargas", "," & objReportes.PosCargas & ",")
        comm.Parameters.AddWithValue("@PosCarga", objReportes.PosCarga)
        Conn.Open()
        ' CloseConnection ties Conn to the reader, so closing the reader also closes the
        ' connection.
        Return comm.ExecuteReader(CommandBehavior.CloseConnection)
    End Function
End Class
