-- Reportes (parte 004): procedimientos y funciones que llaman reporte_dispensarios,
-- reporte_dispensarios_excel y reporte_ventas. Calculan sobre las tablas de 01_tablas.sql.

-- Conciliacion tanques-dispensarios por producto entre dos fechas: existencia de los tanques al
-- inicio y al final (la ultima lectura de cada tanque hasta esa fecha), recepciones (detalles 'DR')
-- y ventas de dispensarios. @Cancelado es el mayor valor de TMovs.Cancelado que cuenta (0, 1 o 2).
-- Llena TConciliacionTanquesDispensarios y la devuelve como la muestran los reportes.
Create Procedure dbo.ReporteConciliacionTanquesDispensarios
  @NumEs int, @FechaInicial datetime, @FechaFinal datetime, @Cancelado int
As
Begin
  Set NoCount On
  Delete TConciliacionTanquesDispensarios

  Insert TConciliacionTanquesDispensarios (FechaInicial, FechaFinal, Producto, VolumenInicial, VolumenRecepcion, VolumenVentas, VolumenCalculado, VolumenFinal)
  Select @FechaInicial, @FechaFinal, P.Producto,
    isnull((Select Sum(E.VolumenTotal) From TExistenciasTanques E, TTanques T
            Where T.NumEs = @NumEs and T.Producto = P.Producto and E.NumEs = T.NumEs and E.NumTanque = T.NumTanque
              and E.NumMovTanque = (Select Top 1 E2.NumMovTanque From TExistenciasTanques E2
                                    Where E2.NumEs = T.NumEs and E2.NumTanque = T.NumTanque and E2.Fecha <= @FechaInicial
                                    Order By E2.Fecha Desc, E2.NumMovTanque Desc)), 0),
    isnull((Select Sum(R.VolumenRecepcion) From TRecepcion R, TTanques T
            Where T.NumEs = @NumEs and T.Producto = P.Producto and R.NumEs = T.NumEs and R.NumTanque = T.NumTanque
              and R.TipoRegistro = 'DR' and R.FechaRecepcion Between @FechaInicial and @FechaFinal), 0),
    isnull((Select Sum(M.Volumen) From TMovs M
            Where M.NumEs = @NumEs and M.Producto = P.Producto and M.NumPosCarga > 0
              and M.Cancelado <= @Cancelado and M.Fecha Between @FechaInicial and @FechaFinal), 0),
    0,
    isnull((Select Sum(E.VolumenTotal) From TExistenciasTanques E, TTanques T
            Where T.NumEs = @NumEs and T.Producto = P.Producto and E.NumEs = T.NumEs and E.NumTanque = T.NumTanque
              and E.NumMovTanque = (Select Top 1 E2.NumMovTanque From TExistenciasTanques E2
                                    Where E2.NumEs = T.NumEs and E2.NumTanque = T.NumTanque and E2.Fecha <= @FechaFinal
                                    Order By E2.Fecha Desc, E2.NumMovTanque Desc)), 0)
  From TProductos P
  Where P.Producto > 0 and P.Tipo = 1
    and Exists (Select * From TTanques T Where T.NumEs = @NumEs and T.Producto = P.Producto)

  Update TConciliacionTanquesDispensarios
  Set VolumenCalculado = VolumenInicial + VolumenRecepcion - VolumenVentas

  Select 'Fecha Inicial' = FechaInicial, 'Fecha Final' = FechaFinal,
    Producto = (Select Descripcion From TProductos Where Producto = TConciliacionTanquesDispensarios.Producto),
    'Existencia Inicial' = Str(VolumenInicial, 9, 3), 'Recepciones' = Str(VolumenRecepcion, 9, 3),
    'Ventas Dispensarios' = Str(VolumenVentas, 9, 3), 'Existencia Teorica' = Str(VolumenCalculado, 9, 3),
    'Existencia Final' = Str(VolumenFinal, 9, 3), Diferencia = Str(VolumenFinal - VolumenCalculado, 9, 3)
  From TConciliacionTanquesDispensarios
  Order By Producto
End
GO

-- Ventas de dispensarios por dia de gasolinera (de la hora de @FechaInicial a la misma hora del
-- dia siguiente) y producto, sin las ventas canceladas (Cancelado 2). Llena TVentasDiarias.
Create Procedure dbo.VentasDiarias
  @FechaInicial datetime, @FechaFinal datetime
As
Begin
  Set NoCount On
  Declare @Dia datetime
  Delete TVentasDiarias
  Set @Dia = @FechaInicial
  While @Dia < @FechaFinal
  Begin
    Insert TVentasDiarias (Fecha, Producto, Volumen, Monto)
    Select @Dia, TProductos.Descripcion, Sum(TMovs.Volumen), Sum(TMovs.Monto)
    From TMovs, TProductos
    Where TMovs.Producto = TProductos.Producto and TMovs.NumPosCarga > 0 and TMovs.Cancelado <= 1
      and TMovs.Fecha >= @Dia and TMovs.Fecha < DateAdd(day, 1, @Dia)
    Group By TProductos.Producto, TProductos.Descripcion
    Order By TProductos.Producto
    Set @Dia = DateAdd(day, 1, @Dia)
  End
End
GO

-- Nombre del archivo del reporte mensual de comprobantes electronicos: 1 + RFC + mes (2) + año (4).
Create Function dbo.NombreArchivoReporteMensualFE (@RFC varchar(13), @Ano int, @Mes int)
Returns varchar(40)
As
Begin
  Return '1' + LTrim(RTrim(@RFC)) + Right('0' + LTrim(Str(@Mes)), 2) + LTrim(Str(@Ano)) + '.txt'
End
GO

-- Reporte mensual de comprobantes electronicos: un renglon por factura electronica emitida en el
-- mes (|RFC cliente|Serie|Folio|Fecha de emision|Monto|IVA|Estado 1 vigente o 0 cancelada|Efecto I|).
-- Llena TReporteMensualFE y devuelve sus renglones.
Create Procedure dbo.ReporteMensualFE
  @Ano int, @Mes int
As
Begin
  Set NoCount On
  Declare @IVA float
  Select @IVA = IVA From TEstaciones Where NumEs = (Select Min(NumEs) From TEstaciones Where NumEs > 0)
  Delete TReporteMensualFE
  Insert TReporteMensualFE (Datos)
  Select '|' + TEmpresas.RFC + '|' + TFacturas.SerieE + '|' + LTrim(Str(TFacturas.NumFacturaE)) + '|' +
         Convert(char(10), TFacturas.Fecha_Emision, 103) + ' ' + Convert(char(8), TFacturas.Fecha_Emision, 108) + '|' +
         LTrim(Str(TFacturas.Monto, 14, 2)) + '|' +
         LTrim(Str(TFacturas.Monto - TFacturas.Monto / (1 + isnull(@IVA, 0) / 100.00), 14, 2)) + '|' +
         Case When TFacturas.Cancelada = 0 Then '1' Else '0' End + '|I|||'
  From TFacturas, TEmpresas
  Where TFacturas.NumEmpresa = TEmpresas.NumEmpresa and TFacturas.SerieElectronica > 0
    and Year(TFacturas.Fecha_Emision) = @Ano and Month(TFacturas.Fecha_Emision) = @Mes
  Order By TFacturas.Fecha_Emision, TFacturas.NumFacturaE
  Select Datos From TReporteMensualFE
End
GO
