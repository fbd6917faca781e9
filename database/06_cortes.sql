-- Cortes de turno: procedimientos que llaman las paginas de 014 (gasolinera/corteturno).
--
-- Totalizadores de una posicion de carga y un producto: TMovs.Totalizador es la lectura del
-- totalizador de la manguera despues de cada venta (TipoMov = 2). El totalizador inicial de un
-- turno es la lectura de la ultima venta anterior al corte de la posicion (TPosCarga.FechaCorte);
-- sin ventas anteriores, la lectura antes de la primera venta del turno (Totalizador - Volumen).
-- El final es la lectura de la ultima venta del turno; sin ventas, el inicial.

-- Corte de una posicion de carga (corte_turno2.aspx, Aplicar Corte), dentro de la transaccion de
-- la pagina, despues de dar de alta el corte en TCortesTurno: marca con el corte las ventas
-- pendientes de la posicion desde su ultimo corte hasta @FechaHasta, guarda sus totalizadores,
-- volumen y monto por producto en TCortesTurnoDetalles y mueve el corte de la posicion a @FechaHasta.
Create Procedure dbo.CorteTurnoPosCargaDetalle
  @NumEs int,
  @NumPosCarga int,
  @NumCorte int,
  @FechaHasta datetime,
  @Monto money
As
Begin
  Set NoCount On
  Declare @FechaCorte datetime, @Producto1 int, @Producto2 int, @Producto3 int

  Select @FechaCorte = FechaCorte, @Producto1 = IsNull(Producto1, 0), @Producto2 = IsNull(Producto2, 0),
         @Producto3 = IsNull(Producto3, 0)
  From TPosCarga
  Where NumEs = @NumEs and NumPosCarga = @NumPosCarga

  Update TMovs Set NumCorte = @NumCorte
  Where NumEs = @NumEs and NumPosCarga = @NumPosCarga and TipoMov = 2 and Producto > 0 and NumCorte = 0
    and Fecha >= @FechaCorte and Fecha < @FechaHasta

  Insert TCortesTurnoDetalles (NumCorte, NumPosCarga, Monto,
         Producto1, TotalizadorInicial1, TotalizadorFinal1, Volumen1, Monto1,
         Producto2, TotalizadorInicial2, TotalizadorFinal2, Volumen2, Monto2,
         Producto3, TotalizadorInicial3, TotalizadorFinal3, Volumen3, Monto3)
  Select @NumCorte, @NumPosCarga, @Monto,
         @Producto1, T.TotIni1, IsNull(T.TotFin1, T.TotIni1), T.Vol1, T.Monto1,
         @Producto2, T.TotIni2, IsNull(T.TotFin2, T.TotIni2), T.Vol2, T.Monto2,
         @Producto3, T.TotIni3, IsNull(T.TotFin3, T.TotIni3), T.Vol3, T.Monto3
  From (Select
          TotIni1 = IsNull((Select Max(Totalizador) From TMovs Where NumEs = @NumEs and NumPosCarga = @NumPosCarga
                              and TipoMov = 2 and Producto = @Producto1 and Fecha < @FechaCorte),
                           IsNull((Select Min(Totalizador - Volumen) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                                     and NumPosCarga = @NumPosCarga and Producto = @Producto1), 0)),
          TotFin1 = (Select Max(Totalizador) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                       and NumPosCarga = @NumPosCarga and Producto = @Producto1),
          Vol1 = IsNull((Select Sum(Volumen) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                           and NumPosCarga = @NumPosCarga and Producto = @Producto1), 0),
          Monto1 = IsNull((Select Sum(Monto) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                             and NumPosCarga = @NumPosCarga and Producto = @Producto1), 0),
          TotIni2 = IsNull((Select Max(Totalizador) From TMovs Where NumEs = @NumEs and NumPosCarga = @NumPosCarga
                              and TipoMov = 2 and Producto = @Producto2 and Fecha < @FechaCorte),
                           IsNull((Select Min(Totalizador - Volumen) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                                     and NumPosCarga = @NumPosCarga and Producto = @Producto2), 0)),
          TotFin2 = (Select Max(Totalizador) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                       and NumPosCarga = @NumPosCarga and Producto = @Producto2),
          Vol2 = IsNull((Select Sum(Volumen) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                           and NumPosCarga = @NumPosCarga and Producto = @Producto2), 0),
          Monto2 = IsNull((Select Sum(Monto) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                             and NumPosCarga = @NumPosCarga and Producto = @Producto2), 0),
          TotIni3 = IsNull((Select Max(Totalizador) From TMovs Where NumEs = @NumEs and NumPosCarga = @NumPosCarga
                              and TipoMov = 2 and Producto = @Producto3 and Fecha < @FechaCorte),
                           IsNull((Select Min(Totalizador - Volumen) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                                     and NumPosCarga = @NumPosCarga and Producto = @Producto3), 0)),
          TotFin3 = (Select Max(Totalizador) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                       and NumPosCarga = @NumPosCarga and Producto = @Producto3),
          Vol3 = IsNull((Select Sum(Volumen) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                           and NumPosCarga = @NumPosCarga and Producto = @Producto3), 0),
          Monto3 = IsNull((Select Sum(Monto) From TMovs Where NumCorte = @NumCorte and NumEs = @NumEs
                             and NumPosCarga = @NumPosCarga and Producto = @Producto3), 0)) as T

  Update TPosCarga Set FechaCorte = @FechaHasta
  Where NumEs = @NumEs and NumPosCarga = @NumPosCarga
End
GO

-- Reporte inicial (provisional) de corte de turno (reporte_inicial_corte_turno.aspx y su copia
-- en Excel): la pagina deja en #ReporteInicialCorteTurno una fila por posicion (PC) y producto (P)
-- con su volumen y monto pendientes; aqui se ponen los totalizadores inicial y final y su
-- diferencia, y se devuelven las filas por posicion y producto.
Create Procedure dbo.ReporteInicialCorteTurno
  @NumEs int,
  @FechaHasta datetime
As
Begin
  Set NoCount On

  Update R Set TotalizadorInicial =
           IsNull((Select Max(M.Totalizador) From TMovs M Where M.NumEs = PosC.NumEs and M.NumPosCarga = R.PC
                     and M.TipoMov = 2 and M.Producto = R.P and M.Fecha < PosC.FechaCorte),
                  IsNull((Select Min(M.Totalizador - M.Volumen) From TMovs M Where M.NumEs = PosC.NumEs and M.NumPosCarga = R.PC
                            and M.TipoMov = 2 and M.Producto = R.P and M.NumCorte = 0
                            and M.Fecha >= PosC.FechaCorte and M.Fecha < @FechaHasta), 0)),
         TotalizadorFinal =
           (Select Max(M.Totalizador) From TMovs M Where M.NumEs = PosC.NumEs and M.NumPosCarga = R.PC
              and M.TipoMov = 2 and M.Producto = R.P and M.NumCorte = 0
              and M.Fecha >= PosC.FechaCorte and M.Fecha < @FechaHasta)
  From #ReporteInicialCorteTurno R Inner Join TPosCarga PosC On PosC.NumEs = @NumEs and PosC.NumPosCarga = R.PC

  Update #ReporteInicialCorteTurno Set TotalizadorFinal = IsNull(TotalizadorFinal, TotalizadorInicial)
  Update #ReporteInicialCorteTurno Set Diferencia = TotalizadorFinal - TotalizadorInicial

  Select Descripcion, PC, P, Producto, Volumen, Monto, TotalizadorInicial, TotalizadorFinal, Diferencia
  From #ReporteInicialCorteTurno
  Order By PC, P
End
GO
