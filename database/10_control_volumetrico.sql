-- Control volumetrico (issue 10): lo que llaman los archivos de corre_garretec (024).

-- Antes del archivo EXI: completa las lecturas de existencias de la estacion en el rango
-- (Fecha > @FechaInicial y <= @FechaFinal). FechaAnt es la lectura anterior del mismo tanque (la
-- misma lectura si es la primera), VolumenRecepcion lo recibido en el tanque despues de FechaAnt y
-- hasta Fecha, y VolumenExtraccion lo que salio: existencia anterior + recibido - existencia actual.
Create Procedure dbo.CalculaVolumenesExistencias (@NumEs int, @FechaInicial datetime, @FechaFinal datetime)
As
Begin
  Set NoCount On
  Update TExistenciasTanques
  Set FechaAnt = IsNull((Select Max(A.Fecha) From TExistenciasTanques A
                         Where A.NumEs = TExistenciasTanques.NumEs and A.NumTanque = TExistenciasTanques.NumTanque
                           and A.Fecha < TExistenciasTanques.Fecha), Fecha)
  Where NumEs = @NumEs and Fecha > @FechaInicial and Fecha <= @FechaFinal

  Update TExistenciasTanques
  Set VolumenRecepcion = IsNull((Select Sum(R.VolumenRecepcion) From TRecepcion R
                                 Where R.NumEs = TExistenciasTanques.NumEs and R.NumTanque = TExistenciasTanques.NumTanque
                                   and R.FechaRecepcion > TExistenciasTanques.FechaAnt
                                   and R.FechaRecepcion <= TExistenciasTanques.Fecha), 0)
  Where NumEs = @NumEs and Fecha > @FechaInicial and Fecha <= @FechaFinal

  Update TExistenciasTanques
  Set VolumenExtraccion = IsNull((Select Max(A.VolumenTotal) From TExistenciasTanques A
                                  Where A.NumEs = TExistenciasTanques.NumEs and A.NumTanque = TExistenciasTanques.NumTanque
                                    and A.Fecha = TExistenciasTanques.FechaAnt
                                    and A.Fecha < TExistenciasTanques.Fecha), VolumenTotal)
                          + VolumenRecepcion - VolumenTotal
  Where NumEs = @NumEs and Fecha > @FechaInicial and Fecha <= @FechaFinal
End
GO

-- Clave Pemex del producto que lleva la manguera @NumManguera de la posicion de carga (archivos ADI
-- y DIS). La escribe tambien database/04_bombas.sql (issue 4): se crea aqui solo si aun no existe.
If Object_Id('dbo.ClaveProductoPemexManguera') Is Null
Exec('Create Function dbo.ClaveProductoPemexManguera (@NumEs int, @NumPosCarga int, @NumManguera int)
Returns varchar(10)
As
Begin
  Declare @Clave varchar(10)
  Select @Clave = LTrim(RTrim(P.ClavePemex))
  From TPosCarga PC
  Join TProductos P On P.Producto = Case When PC.NumManguera1 = @NumManguera Then PC.Producto1
                                         When PC.NumManguera2 = @NumManguera Then PC.Producto2
                                         When PC.NumManguera3 = @NumManguera Then PC.Producto3 End
  Where PC.NumEs = @NumEs and PC.NumPosCarga = @NumPosCarga
  Return IsNull(@Clave, '''')
End')
GO
