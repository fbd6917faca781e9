-- Bombas, posiciones de carga y tanques: funciones que llaman 003, 004, 016, 019 y 024.

-- Manguera de la posicion de carga que despacha el producto: la primera de sus tres mangueras
-- cuyo producto coincide; 0 si ninguna lo lleva.
Create Function dbo.NumManguera (@NumPosCarga int, @NumEs int, @Producto int)
Returns int
As
Begin
  Declare @NumManguera int
  Select @NumManguera = Case When Producto1 = @Producto Then NumManguera1
                             When Producto2 = @Producto Then NumManguera2
                             When Producto3 = @Producto Then NumManguera3
                             Else 0 End
  From TPosCarga
  Where NumPosCarga = @NumPosCarga and NumEs = @NumEs
  Return IsNull(@NumManguera, 0)
End
GO

-- Numero con @Decimales decimales en a lo mas @Longitud caracteres, sin espacios (archivos de
-- control volumetrico), p. ej. (38000, 13, 3) -> '38000.000' y (7, 2, 0) -> '7'.
Create Function dbo.FormatoSAT (@Valor float, @Longitud int, @Decimales int)
Returns varchar(40)
As
Begin
  Return LTrim(Str(@Valor, @Longitud, @Decimales))
End
GO

-- Clave Pemex del producto que lleva la manguera @NumManguera de la posicion de carga.
Create Function dbo.ClaveProductoPemexManguera (@NumEs int, @NumPosCarga int, @NumManguera int)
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
  Return IsNull(@Clave, '')
End
GO
