-- 009: reportes personalizados de tipo TMovs y TFacturas (reporte_personalizado.aspx).

-- Arma y corre el reporte del formato @NumFormatoReporte sobre la tabla @Tabla (TMovs o TFacturas):
-- las columnas reportadas (Campo con el titulo Descripcion) en su orden, las condiciones con los
-- valores que guardo la forma (Valor1, Valor2: fechas dd/mm/yyyy hh:mm, texto o lista de numeros),
-- el numero de registros y la suma de las columnas a sumar. Deja el detalle en TMovsReportes, los
-- totales en TMovsReportesSuma y las dos consultas en SQL1 y SQL2 del formato. Los valores no van en el
-- texto de las consultas: van con su tipo en #Valores (una fila por numero de la lista de un Float).
Create Procedure dbo.ReportePersonalizadoTabla @NumFormatoReporte int, @Tabla varchar(20)
As
Begin
  Set NoCount On
  Declare @Columnas varchar(1000), @Sumas varchar(1000), @Donde varchar(1000), @De varchar(60), @Orden int, @Coma int
  Declare @Campo varchar(40), @Descripcion varchar(40), @Tipo varchar(10), @Valor1 varchar(60), @Valor2 varchar(60)
  Declare @Reporteada bit, @Sumar bit, @SQL1 nvarchar(1000), @SQL2 nvarchar(1000)

  Create Table #Valores (OrdenColumna int not null, Fecha1 datetime null, Fecha2 datetime null, Texto varchar(62) null, Numero float null)
  Select @Columnas = '', @Sumas = '', @Donde = ''
  Declare CColumnas Cursor For
    Select OrdenColumna, Campo, Descripcion, TipoCondicion, isnull(Valor1, ''), isnull(Valor2, ''), Reporteada, Sumar
    From TFormatosReportesColumnas Where NumFormatoReporte = @NumFormatoReporte Order by OrdenColumna
  Open CColumnas
  Fetch Next From CColumnas Into @Orden, @Campo, @Descripcion, @Tipo, @Valor1, @Valor2, @Reporteada, @Sumar
  While @@FETCH_STATUS = 0
  Begin
    Set @De = ' From #Valores Where OrdenColumna = ' + Convert(varchar(10), @Orden) + ')'
    If @Reporteada = 1
      Set @Columnas = @Columnas + Case When @Columnas = '' Then '' Else ', ' End + '[' + RTrim(@Descripcion) + '] = ' + @Campo
    If @Sumar = 1
      Set @Sumas = @Sumas + ', [' + RTrim(@Descripcion) + '] = Sum(' + @Campo + ')'
    If @Tipo In ('Between', 'Menor', 'Mayor') and @Valor1 <> ''
      Insert #Valores (OrdenColumna, Fecha1, Fecha2) Values (@Orden, Convert(datetime, @Valor1, 103), Convert(datetime, nullif(@Valor2, ''), 103))
    If @Tipo = 'Char' and @Valor1 <> ''
      Insert #Valores (OrdenColumna, Texto) Values (@Orden, '%' + @Valor1 + '%')
    If @Tipo = 'Between' and @Valor1 <> '' and @Valor2 <> ''
      Set @Donde = @Donde + ' and ' + @Campo + ' Between (Select Fecha1' + @De + ' and (Select Fecha2' + @De
    If @Tipo = 'Menor' and @Valor1 <> ''
      Set @Donde = @Donde + ' and ' + @Campo + ' <= (Select Fecha1' + @De
    If @Tipo = 'Mayor' and @Valor1 <> ''
      Set @Donde = @Donde + ' and ' + @Campo + ' >= (Select Fecha1' + @De
    If @Tipo = 'Char' and @Valor1 <> ''
      Set @Donde = @Donde + ' and ' + @Campo + ' Like (Select Texto' + @De
    If @Tipo = 'Float' and @Valor1 <> ''
      Set @Donde = @Donde + ' and ' + @Campo + ' In (Select Numero' + @De
    While @Tipo = 'Float' and @Valor1 <> ''
    Begin
      Set @Coma = CharIndex(',', @Valor1 + ',')
      Insert #Valores (OrdenColumna, Numero) Values (@Orden, Convert(float, Left(@Valor1, @Coma - 1)))
      Set @Valor1 = Substring(@Valor1, @Coma + 1, 60)
    End
    Fetch Next From CColumnas Into @Orden, @Campo, @Descripcion, @Tipo, @Valor1, @Valor2, @Reporteada, @Sumar
  End
  Close CColumnas
  Deallocate CColumnas

  Set @SQL1 = 'Select ' + @Columnas + ' Into TMovsReportes From ' + @Tabla + ' Where 1 = 1' + @Donde
  Set @SQL2 = 'Select [Registros] = Count(*)' + @Sumas + ' Into TMovsReportesSuma From ' + @Tabla + ' Where 1 = 1' + @Donde
  Update TFormatosReportes Set SQL1 = @SQL1, SQL2 = @SQL2 Where NumFormatoReporte = @NumFormatoReporte

  if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsReportes]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)
    Drop Table [dbo].[TMovsReportes]
  if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[TMovsReportesSuma]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)
    Drop Table [dbo].[TMovsReportesSuma]
  Exec sp_executesql @SQL1
  Exec sp_executesql @SQL2
  Drop Table #Valores
End
GO

Create Procedure dbo.ReportePersonalizadoMovs @NumFormatoReporte int
As
  Exec dbo.ReportePersonalizadoTabla @NumFormatoReporte, 'TMovs'
GO

Create Procedure dbo.ReportePersonalizadoFacts @NumFormatoReporte int
As
  Exec dbo.ReportePersonalizadoTabla @NumFormatoReporte, 'TFacturas'
GO
