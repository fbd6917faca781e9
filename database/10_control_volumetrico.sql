-- Control volumetrico: lo que llaman los archivos de corre_garretec (024).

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
