-- GARRETEC: tablas que leen y escriben las paginas (partes 002-026). Catalogo vacio; correr de arriba abajo.

-- Catalogos
-- 004, 009, 012, 014, 018, 021: Descripcion del estado (Ciudad+Descripcion)
Create Table dbo.TEstados (
  Estado int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 003, 004, 016: estado de la posicion de carga (TPosCarga.EstadoActual)
Create Table dbo.TTEstadoPC (
  EstadoPC int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 019, 024: claves de estado para el SAT/Pemex
Create Table dbo.TTEstadoPemex (
  EstadoPemex int not null primary key,
  Siglas varchar(5) not null,
  Descripcion varchar(40) not null default '')
GO
-- 003, 004, 016, 019, 024: modo de operacion (TPosCarga.ModoOperacion/ModoActual)
Create Table dbo.TTModoOperPC (
  ModoOperPC int not null primary key,
  Descripcion varchar(40) not null,
  EstadoPemex int not null default 1)
GO
-- 002, 004, 010: tipo de venta (1 normal, 6 jarreo, 7 autojarreo, 8 consignacion)
Create Table dbo.TTipoVenta (
  TipoVenta int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 004, 012: tipo de factura
Create Table dbo.TTFactura (
  TipoFactura int not null primary key,
  Descripcion varchar(40) not null,
  Iniciales varchar(5) not null)
GO
-- 012: forma de pago
Create Table dbo.TTPago (
  TipoPago int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 012, 021: tipo de empresa (2 credito, 3 alta desde facturacion)
Create Table dbo.TTipoEmpresa (
  TipoEmpresa int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 003: estado de impresion del ticket (TMovs.EstadoImp)
Create Table dbo.TEstadosImpresion (
  EstadoImp int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 020: estados y tipos de las transacciones de pago electronico
Create Table dbo.TEstadosTransaccionPC (
  Estado int not null primary key,
  Descripcion varchar(40) not null)
GO
Create Table dbo.TTipoTransaccionPagoElectronico (
  TipoTransaccion int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 019: tipo de dispensario
Create Table dbo.TTipoDisp (
  TipoDisp int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 022: tipo de consola de tanques
Create Table dbo.TTipoConsolaTT (
  TipoConsolaTT int not null primary key,
  Descripcion varchar(40) not null)
GO
-- 012: elementos que se colocan en el formato de factura
Create Table dbo.TElementosFact (
  NumElementoFact int not null primary key,
  Descripcion varchar(40) not null)
GO

-- Estacion, usuarios, configuracion
-- 002-025 (index.aspx muestra la estacion)
Create Table dbo.TEstaciones (
  NumEs int not null primary key,
  RazonSocial varchar(80) not null,
  Siglas varchar(20) not null,
  RFC varchar(13) not null,
  ClavePemex varchar(10) not null default '',
  Direccion varchar(60) not null default '',
  Colonia varchar(40) not null default '',
  Ciudad varchar(40) not null default '',
  Estado int not null default 0,
  Telefono varchar(20) not null default '',
  Fax varchar(20) not null default '',
  IVA int not null default 16,
  HoraCorteGasolinera datetime null,
  NumImpAutoServicio int not null default 1)
GO
-- AccesoGarretec, 003, 004, 014: Clave = SHA-1 hexadecimal (encripta.encriptar)
Create Table dbo.TUsuariosGarretec (
  NumUsuarioGarretec int not null primary key,
  SobreNombre varchar(20) not null,
  Nombre varchar(60) not null default '',
  Clave varchar(40) not null)
GO
-- AccesoGarretec.Permiso, menus ASP, 018, 021
Create Table dbo.TOpcionesAut (
  NumUsuario int not null,
  Opcion int not null,
  primary key (NumUsuario, Opcion))
GO
-- menus ASP: SUBSTRING(Valor,13,1) de CodigoProducto decide la facturacion electronica
Create Table dbo.TConfiguracion (
  Variable varchar(40) not null primary key,
  Valor varchar(100) not null default '')
GO
-- 018 index.aspx
Create Table dbo.TFavoritos (
  Descripcion varchar(40) not null,
  URL varchar(200) not null,
  Orden int not null default 0)
GO
-- 007, 008, 012, 013, 021: maquinas que facturan y sus series
Create Table dbo.TEstacionesTrabajo (
  NumEstacionTrabajo int identity(1,1) not null primary key,
  NumEs int not null,
  NombreMaquina varchar(50) not null,
  Descripcion varchar(50) not null default '',
  NumSerie1 int not null default 0,
  NumSerie2 int not null default 0)
GO
-- 004, 024: ultima fecha enviada por archivo (NumControl 1 existencias .. 5 estados disp.)
Create Table dbo.TFechasGarretec (
  NumEs int not null,
  NumControl int not null,
  Fecha datetime not null,
  primary key (NumEs, NumControl))
GO
-- 012: comentarios por estacion (NumComentario 3 factura rapida, 4 factura tickets)
Create Table dbo.TComentarios (
  NumEs int not null,
  NumComentario int not null,
  Comentario varchar(255) not null default '',
  Cancelado bit not null default 0,
  primary key (NumEs, NumComentario))
GO
-- Log; 004 reporte de bitacora; inserts de casi todas las paginas
Create Table dbo.TBitacoraGarretec (
  Folio int identity(1,1) not null primary key,
  Fecha datetime not null default getdate(),
  Descripcion varchar(255) not null default '',
  NumUsuarioGarretec int not null default 0,
  NumEs int not null default 0,
  NumTanque int not null default 0,
  NumRecepcion int not null default 0,
  NumControladorTanques int not null default 0,
  NumUsu int not null default 0,
  NumEmpresa int not null default 0,
  NumFactura int not null default 0,
  NumSerie int not null default 0,
  NumFormatoFactura int not null default 0,
  NumCambioDePrecio int not null default 0,
  NumPosCarga int not null default 0,
  NumDispensario int not null default 0,
  NumImpresora int not null default 0,
  NumProducto int not null default 0,
  NumEstacionTrabajo int not null default 0)
GO

-- Productos y equipos
-- Tipo 1 combustible, 0 productos, 2 vales (006, 010, 011, 012, 019)
Create Table dbo.TProductos (
  Producto int not null primary key,
  Codigo varchar(10) not null default '',
  Descripcion varchar(40) not null,
  Precio money not null default 0,
  PrecioFact money not null default 0,
  IEPS money not null default 0,
  Disponibles float not null default 0,
  Tipo int not null default 1,
  ClavePemex varchar(10) not null default '',
  FolioVales int not null default 0)
GO
-- 011 (VentaManualContado)
Create Table dbo.TExistenciasProductos (
  NumEs int not null,
  NumExhibidorProductos int not null,
  Producto int not null,
  Existencia float not null default 0,
  primary key (NumEs, NumExhibidorProductos, Producto))
GO
Create Table dbo.TCambiosDePrecio (
  NumCambioDePrecio int identity(1,1) not null primary key,
  Producto int not null default 0,
  Precio money not null default 0,
  Fecha datetime not null default getdate())
GO
-- 003, 019
Create Table dbo.TImpresoras (
  NumEs int not null,
  NumImpresora int not null,
  Descripcion varchar(40) not null,
  primary key (NumEs, NumImpresora))
GO
-- 019
Create Table dbo.TDispensarios (
  NumEs int not null,
  NumDispensario int not null,
  Descripcion varchar(40) not null,
  DireccionIP varchar(15) not null default '',
  MAC varchar(17) not null default '',
  EstadoConexion int not null default 0,
  TipoDisp int not null default 1,
  VersionDISP varchar(20) not null default '',
  VersionCodi varchar(20) not null default '',
  primary key (NumEs, NumDispensario))
GO
-- 002, 003, 004, 014, 016, 017, 019, 024: posicion de carga y su estado en linea
Create Table dbo.TPosCarga (
  NumEs int not null,
  NumPosCarga int not null,
  Descripcion varchar(40) not null,
  NumDispensario int not null default 0,
  NumLadoDisp int not null default 0,
  ModoOperacion int not null default 2,
  ModoActual int not null default 2,
  Producto1 int null default 0,
  Producto2 int null default 0,
  Producto3 int null default 0,
  NumManguera1 int null default 0,
  NumManguera2 int null default 0,
  NumManguera3 int null default 0,
  NumImpresora int not null default 0,
  PumpNumberEnabler int not null default 0,
  Opciones varchar(20) not null default '',
  TipoVenta int not null default 1,
  EstadoActual int not null default 0,
  DisplayR1 varchar(20) not null default '',
  DisplayR2 varchar(20) not null default '',
  Producto int not null default 0,
  Monto money not null default 0,
  Volumen float not null default 0,
  Prepago money not null default 0,
  NumMov int not null default 0,
  NumUsuario int not null default 0,
  FechaMov datetime null default getdate(),
  FechaCorte datetime not null default getdate(),
  primary key (NumEs, NumPosCarga))
GO
-- 004, 019: cambios de estado de mangueras
Create Table dbo.TEstadosDispensarios (
  NumEs int not null,
  NumDispensario int not null,
  NumPosCarga int not null,
  NumManguera int not null default 0,
  Descripcion varchar(60) not null default '',
  ModoOperacion int not null default 0,
  Fecha datetime not null default getdate())
GO
-- 022
Create Table dbo.TControladoresTanques (
  NumControladorTanques int identity(1,1) not null primary key,
  NumEs int not null,
  Descripcion varchar(20) not null,
  TipoConsolaTT int not null default 1,
  Puerto varchar(10) not null default 'COM1:',
  Velocidad int not null default 9600,
  Paridad char(1) not null default 'n',
  BitsDatos int not null default 8,
  BitsStop int not null default 1,
  TimeOutTx int not null default 0,
  TimeOutRx int not null default 0)
GO

-- Tanques
-- 004, 015, 024
Create Table dbo.TTanques (
  NumEs int not null,
  NumTanque int not null,
  Descripcion varchar(40) not null,
  Producto int not null,
  Capacidad float not null default 0,
  VolumenFondaje float not null default 0,
  VolumenMinimo float not null default 0,
  NumTanqueVeederRoot int not null default 0,
  EstadoTanque int not null default 1,
  primary key (NumEs, NumTanque))
GO
-- 004, 024
Create Table dbo.TExistenciasTanques (
  NumMovTanque int identity(1,1) not null primary key,
  NumEs int not null,
  NumTanque int not null,
  VolumenTotal float not null default 0,
  VolumenAgua float not null default 0,
  VolumenExtraccion float not null default 0,
  VolumenRecepcion float not null default 0,
  Temperatura float not null default 0,
  Fecha datetime not null default getdate(),
  FechaAnt datetime null)
GO
-- 024
Create Table dbo.TEstadosTanques (
  NumEs int not null,
  NumTanque int not null,
  EstadoTanque int not null,
  Fecha datetime not null default getdate())
GO
-- 004, 024: TipoRegistro '0' cabecera, 'DR' detalle recepcion, 'DD' detalle documento
Create Table dbo.TRecepcion (
  NumRecepcion int identity(1,1) not null primary key,
  NumEs int not null,
  NumTanque int not null default 0,
  TipoRegistro varchar(2) not null,
  NumRelacion int not null default 0,
  VolumenInicial float not null default 0,
  VolumenFinal float not null default 0,
  VolumenRecepcion float not null default 0,
  VolumenDocumentado float not null default 0,
  TemperaturaFinal float not null default 0,
  TerminalAlmacenamiento int not null default 0,
  TipoDocumento varchar(5) not null default '',
  FolioDocumento int not null default 0,
  FechaRecepcion datetime not null default getdate(),
  FechaDocumento datetime null,
  FechaRegistro datetime not null default getdate())
GO

-- Empresas (clientes) y facturacion
-- 004, 012, 016, 021
Create Table dbo.TEmpresas (
  NumEmpresa int identity(1,1) not null primary key,
  RazonSocial varchar(60) not null,
  Siglas varchar(10) not null,
  RFC varchar(25) not null default '',
  CURP varchar(18) not null default '',
  Direccion varchar(50) not null default '',
  Colonia varchar(40) not null default '',
  Ciudad varchar(20) not null default '',
  Estado int not null default 0,
  CodigoPostal varchar(5) not null default '',
  Telefono varchar(20) not null default '',
  Fax varchar(20) not null default '',
  eMAIL varchar(70) not null default '',
  TipoEmpresa int not null default 3,
  EstadoOper int not null default 0,
  Saldo money not null default 0,
  FechaUltFact datetime null)
GO
-- 012
Create Table dbo.TDeptos (
  NumDepto int identity(1,1) not null primary key,
  NumEmpresa int not null,
  Descripcion varchar(40) not null)
GO
-- 016: tarjeta de banda magnetica de una empresa
Create Table dbo.TIDBandaMagnetica (
  IDBandaMagnetica varchar(40) not null primary key,
  NumEmpresa int not null)
GO
-- 012, 021: formato de impresion de la factura y posicion de cada elemento
Create Table dbo.TTFormatoFactura (
  NumFormatoFactura int not null primary key,
  NumEs int not null default 0,
  Descripcion varchar(40) not null,
  NumArtFact int not null default 10,
  TamañoFact int not null default 66,
  Inicio int not null default 27,
  RenglonesTickets int not null default 0,
  ClavePemex int not null default 0,
  IVADesglosado int not null default 1,
  AjustarVolumen int not null default 0)
GO
Create Table dbo.TPosFactura (
  NumFormatoFactura int not null,
  NumElementoFact int not null,
  Renglon int not null default 0,
  Columna int not null default 0,
  Tamaño int not null default 0,
  Alineacion int not null default 1,
  primary key (NumFormatoFactura, NumElementoFact))
GO
-- 004, 007, 008, 012, 013, 021: NumFacturaSerie = siguiente folio de la serie
Create Table dbo.TSeriesFact (
  NumSerie int not null primary key,
  NumEs int not null default 0,
  Descripcion varchar(10) not null,
  NumFacturaSerie int not null default 1,
  NumFormatoFactura int not null default 0,
  SerieElectronica int not null default 0)
GO
-- 004, 007, 008, 012, 021 (FacturaRapida inserta)
Create Table dbo.TFacturas (
  NumFactura int not null,
  NumSerie int not null,
  NumEmpresa int not null,
  Fecha_Emision datetime not null,
  Fecha_Real datetime not null default getdate(),
  Fecha_Pago datetime null,
  Concepto varchar(255) not null default '',
  InfoAdicional varchar(255) not null default '',
  NumUsuario int not null default 0,
  Monto money not null default 0,
  MontoPagado money not null default 0,
  TipoPago int not null default 1,
  TipoFactura int not null default 3,
  Cancelada int not null default 0,
  NumFacturaSustituta varchar(20) null,
  NumCtaPago varchar(20) null,
  SerieElectronica int not null default 0,
  VerificadaCFD bit not null default 0,
  SerieE varchar(10) not null default '',
  NumFacturaE int not null default 0,
  primary key (NumFactura, NumSerie))
GO
-- 007, 008, 012
Create Table dbo.TArticulosFactura (
  NumFactura int not null,
  NumSerie int not null,
  Descripcion varchar(255) not null default '',
  Volumen float null,
  Precio money null,
  Monto money not null default 0,
  IEPS money null,
  TotalIEPS money null,
  TotalIVA money not null default 0)
GO
-- 021: bitacora del proveedor de facturas electronicas
Create Table dbo.TTransaccionesFacturaElectronica (
  NumTransaccion int identity(1,1) not null primary key,
  NumFactura int not null,
  NumSerie int not null,
  Operacion varchar(20) not null,
  TipoComprobante char(1) not null default 'I',
  Estado int not null default 0,
  Respuesta varchar(500) not null default '',
  Fecha datetime not null default getdate())
GO
Create Table dbo.TFacturasElectronicas (
  SerieE varchar(10) not null,
  NumFacturaE int not null,
  noCertificado varchar(20) not null default '',
  CadenaOriginal varchar(4000) not null default '',
  NombreArchivo varchar(100) not null default '')
GO

-- Movimientos (ventas, cortes, reportes)
-- TipoMov 2 contado, 3 credito; Cancelado 0/1/2; NumCorte 0 = sin corte; NumFactura 0 = sin facturar
Create Table dbo.TMovs (
  NumMov int identity(1,1) not null primary key,
  NumEs int not null,
  NumPosCarga int not null default 0,
  Producto int not null default 0,
  TipoMov int not null default 2,
  TipoVenta int not null default 1,
  Fecha datetime not null default getdate(),
  FechaIni datetime null,
  Descripcion varchar(60) not null default '',
  Volumen float not null default 0,
  Precio money not null default 0,
  Monto money not null default 0,
  IEPS money not null default 0,
  Totalizador float not null default 0,
  Cancelado int not null default 0,
  NumCorte int not null default 0,
  NumEmpresa int not null default 0,
  NumUsuario int not null default 0,
  SaldoAnt money not null default 0,
  Saldo money not null default 0,
  NumFactura int not null default 0,
  NumSerie int not null default 0,
  NumMovFact int not null default 0,
  EstadoImp int not null default 0)
GO
-- 004
Create Table dbo.TMovAuxiliar (
  NumEs int not null,
  NumMov int not null,
  NumPosCarga int not null default 0,
  Fecha datetime not null default getdate(),
  Descripcion varchar(60) not null default '',
  SiglasEmp varchar(10) not null default '',
  Volumen float not null default 0,
  Monto money not null default 0,
  Saldo money not null default 0)
GO
-- 003, 011, 016: cola de tickets por imprimir
Create Table dbo.TImpresionesPend (
  NumEs int not null,
  NumMov int not null,
  NumImpresora int not null,
  Monto money not null default 0,
  primary key (NumEs, NumMov))
GO
-- 020
Create Table dbo.TTransaccionesPagoElectronico (
  NumTransaccionPE int identity(1,1) not null primary key,
  TipoTransaccion int not null,
  Estado int not null,
  Respuesta varchar(255) not null default '',
  Fecha datetime not null default getdate(),
  NumMov int not null default 0,
  NumPosCarga int not null default 0,
  Producto int not null default 0,
  Volumen float not null default 0,
  Monto money not null default 0)
GO
-- 004, 014 (CorteTurnoPosCargaDetalle llena los detalles)
Create Table dbo.TCortesTurno (
  NumCorte int identity(1,1) not null primary key,
  NumEs int not null,
  Descripcion varchar(60) not null default '',
  Monto money not null default 0,
  NumUsuarioGarretec int not null default 0,
  FechaInicial datetime not null,
  FechaFinal datetime not null,
  Fecha datetime not null default getdate())
GO
Create Table dbo.TCortesTurnoDetalles (
  NumCorte int not null,
  NumPosCarga int not null,
  Monto money not null default 0,
  Producto1 int not null default 0,
  TotalizadorInicial1 float not null default 0,
  TotalizadorFinal1 float not null default 0,
  Volumen1 float not null default 0,
  Monto1 money not null default 0,
  Producto2 int not null default 0,
  TotalizadorInicial2 float not null default 0,
  TotalizadorFinal2 float not null default 0,
  Volumen2 float not null default 0,
  Monto2 money not null default 0,
  Producto3 int not null default 0,
  TotalizadorInicial3 float not null default 0,
  TotalizadorFinal3 float not null default 0,
  Volumen3 float not null default 0,
  Monto3 money not null default 0,
  primary key (NumCorte, NumPosCarga))
GO
-- 004: la llena ReporteConciliacionTanquesDispensarios
Create Table dbo.TConciliacionTanquesDispensarios (
  FechaInicial datetime null,
  FechaFinal datetime null,
  Producto int not null,
  VolumenInicial float not null default 0,
  VolumenRecepcion float not null default 0,
  VolumenVentas float not null default 0,
  VolumenCalculado float not null default 0,
  VolumenFinal float not null default 0)
GO
-- 004: la llena VentasDiarias (Select *; columnas supuestas)
Create Table dbo.TVentasDiarias (
  Fecha datetime not null,
  Producto varchar(40) not null default '',
  Volumen float not null default 0,
  Monto money not null default 0)
GO
-- 004: la llena ReporteMensualFE, una linea de archivo por renglon
Create Table dbo.TReporteMensualFE (
  Datos varchar(1000) not null default '')
GO
-- 009, 025: reportes personalizados
Create Table dbo.TFormatosReportes (
  NumFormatoReporte int identity(1,1) not null primary key,
  Descripcion varchar(60) not null,
  TipoReporte varchar(10) not null,
  Procedimiento varchar(60) not null default '',
  Detallado int not null default 0,
  SQL1 varchar(1000) null,
  SQL2 varchar(1000) null)
GO
Create Table dbo.TFormatosReportesColumnas (
  NumFormatoReporte int not null,
  OrdenColumna int not null,
  FormatoDateTime varchar(30) not null default '',
  Reporteada bit not null default 1,
  -- 009: la columna (Campo de TMovs o TFacturas, titulo Descripcion), su condicion (Between, Menor,
  -- Mayor, Char, Float o vacia), los valores que captura la forma y si se suma en los totales
  Descripcion varchar(40) not null default '',
  Campo varchar(40) not null default '',
  TipoCondicion varchar(10) not null default '',
  Valor1 varchar(60) null,
  Valor2 varchar(60) null,
  Sumar bit not null default 0,
  primary key (NumFormatoReporte, OrdenColumna))
GO
-- 009, 025: resultado de ReportePersonalizado*; el codigo las borra y el procedimiento las crea
Create Table dbo.TMovsReportes (
  Descripcion varchar(60) null,
  Volumen float null,
  Monto money null)
GO
Create Table dbo.TMovsReportesSuma (
  Descripcion varchar(60) null,
  Volumen float null,
  Monto money null)
GO
