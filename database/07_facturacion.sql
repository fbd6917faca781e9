-- Facturacion: procedimientos y funciones que llaman las paginas de facturacion.

-- IEPS de un volumen: cuota por litro por litros (dbo.IEPS es la cuota del producto, 08_operacion.sql).
Create Function dbo.IEPSVolumen (@Volumen float, @IEPS float)
Returns float
As
Begin
  Return IsNull(@Volumen, 0) * IsNull(@IEPS, 0)
End
GO
-- 012 factura_tickets: monto sin IVA con el IEPS incluido. El IVA es el de la estacion (TEstaciones).
Create Function dbo.MontoSinIVAConIEPS (@Monto float, @Volumen float, @IEPS float, @Fecha datetime)
Returns float
As
Begin
  Declare @IVA float
  Select @IVA = IsNull((Select Top 1 IVA From TEstaciones Order By NumEs), 16)
  Return (IsNull(@Monto, 0) - dbo.IEPSVolumen(@Volumen, @IEPS)) / (1 + @IVA / 100) + dbo.IEPSVolumen(@Volumen, @IEPS)
End
GO
-- 012 factura_tickets: IVA contenido en el monto.
Create Function dbo.MontoIVA (@Monto float, @Volumen float, @IEPS float, @Fecha datetime)
Returns float
As
Begin
  Return IsNull(@Monto, 0) - dbo.MontoSinIVAConIEPS(@Monto, @Volumen, @IEPS, @Fecha)
End
GO
-- 012 factura_rapida y factura_tickets: da de alta la factura (TFacturas), pasa la serie al
-- siguiente folio y anota la fecha de la ultima factura de la empresa.
-- @Total es el importe de la factura y @Monto lo pagado; TipoFactura 3 contado, 4 credito, 5 vales.
Create Procedure dbo.FacturaRapida
  @NumEs int, @NumEmpresa int, @NumUsuario int, @Fecha datetime, @NumSerie int, @NumFactura int,
  @Total float, @Monto float, @Descripcion varchar(255), @TipoPago int, @InfoAdicional varchar(255), @TipoFactura int
As
Begin
  Set NoCount On
  Insert Into TFacturas (NumFactura, NumSerie, NumEmpresa, Fecha_Emision, Fecha_Real, Fecha_Pago, Concepto, InfoAdicional,
                         NumUsuario, Monto, MontoPagado, TipoPago, TipoFactura, SerieElectronica)
  Select @NumFactura, @NumSerie, @NumEmpresa, @Fecha, GetDate(),
         Case When @Monto >= @Total Then GetDate() Else Null End,
         IsNull(@Descripcion, ''), IsNull(@InfoAdicional, ''), @NumUsuario, @Total, @Monto, @TipoPago, @TipoFactura,
         IsNull((Select SerieElectronica From TSeriesFact Where NumSerie = @NumSerie), 0)
  Update TSeriesFact Set NumFacturaSerie = NumFacturaSerie + 1 Where NumSerie = @NumSerie
  Update TEmpresas Set FechaUltFact = GetDate() Where NumEmpresa = @NumEmpresa
End
GO
-- 010 factura_mensual: ventas del producto en el periodo (no canceladas).
-- Ventas de contado son de las posiciones de carga; las manuales de contado no tienen posicion.
Create Procedure dbo.DameFacturaMensual @FechaInicial datetime, @FechaFinal datetime, @Producto int
As
Begin
  Set NoCount On
  Select [Ventas Total] = IsNull(Sum(Case When TipoMov In (2, 3) Then Monto Else 0 End), 0),
         [Ventas Contado] = IsNull(Sum(Case When TipoMov = 2 and NumPosCarga > 0 Then Monto Else 0 End), 0),
         [Manual Contado] = IsNull(Sum(Case When TipoMov = 2 and NumPosCarga = 0 and NumFactura = 0 Then Monto Else 0 End), 0)
  From TMovs
  Where Producto = @Producto and Fecha Between @FechaInicial and @FechaFinal and Cancelado = 0
End
GO
-- 010 factura_mensual: lo facturado del producto en el periodo (facturas no canceladas).
Create Procedure dbo.DameFacturaMensual2 @FechaInicial datetime, @FechaFinal datetime, @Producto int
As
Begin
  Set NoCount On
  Select [Facturas Contado] = IsNull(Sum(M.Monto), 0)
  From TMovs M Join TFacturas F On F.NumFactura = M.NumFactura and F.NumSerie = M.NumSerie
  Where M.Producto = @Producto and M.Fecha Between @FechaInicial and @FechaFinal and M.Cancelado = 0
    and M.NumFactura > 0 and F.Cancelada = 0
End
GO
-- 010 factura_mensual: ventas del producto en el periodo por tipo de venta (6 jarreo, 7 autojarreo,
-- 8 consignacion: no se facturan).
Create Procedure dbo.DameFacturaMensual3 @FechaInicial datetime, @FechaFinal datetime, @Producto int
As
Begin
  Set NoCount On
  Select TipoVenta, Monto = Sum(Monto)
  From TMovs
  Where Producto = @Producto and Fecha Between @FechaInicial and @FechaFinal and Cancelado = 0 and TipoVenta In (6, 7, 8)
  Group By TipoVenta
  Order By TipoVenta
End
GO
