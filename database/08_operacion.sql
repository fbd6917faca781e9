-- Operacion de la estacion: funciones y procedimientos que llaman 011 y 016.

-- IEPS por litro del producto en la fecha (011, VentaManualContado la crea la pagina): la cuota
-- vigente es la del catalogo de productos; 0 si el producto no existe.
Create Function dbo.IEPS (@Fecha datetime, @Producto int)
Returns money
As
Begin
  Declare @IEPS money
  Select @IEPS = IEPS From TProductos Where Producto = @Producto
  Return IsNull(@IEPS, 0)
End
GO

-- 016 autoservicio_visual: asigna la venta @NumMov de una posicion de carga a la empresa de la
-- tarjeta. Carga el monto a la cuenta de la empresa con un movimiento de credito (TipoMov 3) que
-- apunta a la venta (NumMovFact) y lleva el saldo anterior y el nuevo; la venta queda marcada con
-- la empresa y NumFactura -1 (asignada), asi ya no puede asignarse ni facturarse otra vez.
-- La pagina lee despues @@IDENTITY: el movimiento de credito es la nota que se imprime.
Create Procedure dbo.VentaManualTicket
  @NumMov int,
  @NumEmpresa int,
  @NumUsuario int,
  @Fecha datetime,
  @Descripcion varchar(60),
  @Monto money
As
Begin
  Declare @SaldoAnt money
  Select @SaldoAnt = Saldo From TEmpresas Where NumEmpresa = @NumEmpresa
  If @SaldoAnt Is Null
  Begin
    RaisError('La empresa no existe', 16, 1)
    Return
  End
  If Not Exists (Select NumMov From TMovs Where NumMov = @NumMov and NumFactura = 0)
  Begin
    RaisError('La venta no existe o ya fue asignada o facturada', 16, 1)
    Return
  End
  Update TEmpresas Set Saldo = Saldo + @Monto Where NumEmpresa = @NumEmpresa
  Update TMovs Set NumEmpresa = @NumEmpresa, NumFactura = -1 Where NumMov = @NumMov
  Insert Into TMovs (NumEs, NumPosCarga, Producto, TipoMov, TipoVenta, Fecha, Descripcion, Volumen,
                     Precio, Monto, IEPS, Totalizador, NumEmpresa, NumUsuario, SaldoAnt, Saldo, NumMovFact)
    Select NumEs, NumPosCarga, Producto, 3, TipoVenta, @Fecha, @Descripcion, Volumen,
           Precio, @Monto, IEPS, Totalizador, @NumEmpresa, @NumUsuario, @SaldoAnt, @SaldoAnt + @Monto, NumMov
    From TMovs Where NumMov = @NumMov
End
GO
