-- Esquema de la base connBralador (lo leen y escriben las clases DAL de UtileriasBuzon).
-- Se puede cargar las veces que sea: solo crea lo que falta.
USE connBralador;

-- Configuración de buzones y procesamiento (un solo renglón).
CREATE TABLE IF NOT EXISTS configuracion (
  FolderId INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  bznEntrada VARCHAR(500) NOT NULL DEFAULT '',
  bznSalida VARCHAR(500) NOT NULL DEFAULT '',
  bznErroneos VARCHAR(500) NOT NULL DEFAULT '',
  bznPendientes VARCHAR(500) NOT NULL DEFAULT '',
  bznProcesados VARCHAR(500) NOT NULL DEFAULT '',
  url VARCHAR(500) NOT NULL DEFAULT '',
  usuario VARCHAR(100) NOT NULL DEFAULT '',
  pwd VARCHAR(255) NOT NULL DEFAULT '',
  tiempo INT NOT NULL DEFAULT 5000,
  procesaSA VARCHAR(1) NOT NULL DEFAULT 'S',
  Continuar TINYINT(1) NOT NULL DEFAULT 1,
  Observaciones TEXT,
  subFacturas VARCHAR(20) NOT NULL DEFAULT '',
  subRecArrend VARCHAR(20) NOT NULL DEFAULT '',
  subRecHonorar VARCHAR(20) NOT NULL DEFAULT '',
  subNotaCargo VARCHAR(20) NOT NULL DEFAULT '',
  subNotaCred VARCHAR(20) NOT NULL DEFAULT '',
  subCartaPorte VARCHAR(20) NOT NULL DEFAULT '',
  subRecNomina VARCHAR(20) NOT NULL DEFAULT '',
  subRetencion VARCHAR(20) NOT NULL DEFAULT '',
  subRecPagos VARCHAR(20) NOT NULL DEFAULT '',
  CrearCarpetaRfc TINYINT(1) NOT NULL DEFAULT 0,
  CrearCarpetaSerie TINYINT(1) NOT NULL DEFAULT 0,
  UsaBitacora TINYINT(1) NOT NULL DEFAULT 0,
  CancelaOtros TINYINT(1) NOT NULL DEFAULT 0,
  HorasConsultaQr SMALLINT NOT NULL DEFAULT 24,
  MaxFacturaNormal INT NOT NULL DEFAULT 0
) CHARACTER SET utf8mb4;

-- Contribuyentes emisores.
CREATE TABLE IF NOT EXISTS rfc (
  IdRfc INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Rfc VARCHAR(13) NOT NULL,
  Contrasena VARCHAR(255) NOT NULL DEFAULT '',
  URL VARCHAR(500) NOT NULL DEFAULT '',
  Series TINYINT(1) NOT NULL DEFAULT 0,
  Mail VARCHAR(255) NOT NULL DEFAULT '',
  MailPassword VARCHAR(255) NOT NULL DEFAULT '',
  SMTP VARCHAR(255) NOT NULL DEFAULT '',
  Puerto INT NOT NULL DEFAULT 0,
  `SSL` TINYINT(1) NOT NULL DEFAULT 0,
  CopiaCorreo TINYINT(1) NOT NULL DEFAULT 0,
  Regimen INT NOT NULL DEFAULT 0,
  Propina TINYINT(1) NOT NULL DEFAULT 0,
  ImprimeReporte TINYINT(1) NOT NULL DEFAULT 0,
  ProcesaUTF8 TINYINT(1) NOT NULL DEFAULT 0,
  NombreReporte VARCHAR(255) NOT NULL DEFAULT '',
  ResguardoPDF TINYINT(1) NOT NULL DEFAULT 0,
  Telefono VARCHAR(50) NOT NULL DEFAULT '',
  MailNotifCanc2018 TEXT,
  RutaFacturador VARCHAR(500) NOT NULL DEFAULT '',
  CreaTxtResp TINYINT(1) NOT NULL DEFAULT 0,
  Activo TINYINT(1) NOT NULL DEFAULT 1,
  UNIQUE KEY uk_rfc (Rfc)
) CHARACTER SET utf8mb4;

-- Series de folios con su CSD.
CREATE TABLE IF NOT EXISTS serie (
  Id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  idEmpresa INT NOT NULL DEFAULT 0,
  rfcCont VARCHAR(13) NOT NULL,
  Serie VARCHAR(25) NOT NULL DEFAULT '',
  FolioInicial INT NOT NULL DEFAULT 0,
  FolioFinal INT NOT NULL DEFAULT 0,
  FolioSig INT NOT NULL DEFAULT 0,
  Cantidad INT NOT NULL DEFAULT 0,
  Expedidos INT NOT NULL DEFAULT 0,
  StatusAutoriza VARCHAR(1) NOT NULL DEFAULT 'A',
  noCertificado VARCHAR(20) NOT NULL DEFAULT '',
  noAprobacion VARCHAR(20) NOT NULL DEFAULT '0',
  anioAprobacion SMALLINT NOT NULL DEFAULT 0,
  rutaCert VARCHAR(500) NOT NULL DEFAULT '',
  rutaKey VARCHAR(500) NOT NULL DEFAULT '',
  pwd VARCHAR(255) NOT NULL DEFAULT '',
  Esquema VARCHAR(10) NOT NULL DEFAULT '',
  Sucursal VARCHAR(100) NOT NULL DEFAULT '',
  KEY ix_serie_rfc (rfcCont, Serie)
) CHARACTER SET utf8mb4;

-- Folios que consumió cada factura global.
CREATE TABLE IF NOT EXISTS consumofacturaglobal (
  IdConsumo INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RfcCont VARCHAR(13) NOT NULL,
  Serie VARCHAR(25) NOT NULL DEFAULT '',
  IdCFDFacturas INT NOT NULL DEFAULT 0,
  Folio BIGINT NOT NULL DEFAULT 0,
  FechaCons DATETIME NULL,
  UUID VARCHAR(36) NOT NULL DEFAULT '',
  CantConcCfdi INT NOT NULL DEFAULT 0,
  FoliosCons INT NOT NULL DEFAULT 0,
  KEY ix_cfg_rfc (RfcCont, Serie)
) CHARACTER SET utf8mb4;

-- El equipo registrado (licencia de la estación). Nada de este proyecto inserta renglones aquí.
CREATE TABLE IF NOT EXISTS equipo (
  Clave VARCHAR(100) NOT NULL PRIMARY KEY,
  Descripcion VARCHAR(255) NOT NULL DEFAULT '',
  Bralador VARCHAR(100) NOT NULL DEFAULT '',
  FechaRegistro DATETIME NULL
) CHARACTER SET utf8mb4;

-- Direcciones de los servicios por nombre (comparación sin mayúsculas/minúsculas).
CREATE TABLE IF NOT EXISTS rutas (
  Nombre VARCHAR(50) NOT NULL PRIMARY KEY,
  Url VARCHAR(500) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;

-- Timbrador configurado (un renglón, Id = 1).
CREATE TABLE IF NOT EXISTS timbrador (
  Id INT NOT NULL PRIMARY KEY,
  Clave VARCHAR(30) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4;

-- Regímenes fiscales.
CREATE TABLE IF NOT EXISTS regimen (
  IdRegimen INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Regimen VARCHAR(255) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4;

-- Logo por RFC.
CREATE TABLE IF NOT EXISTS logo (
  RFCCont VARCHAR(13) NOT NULL PRIMARY KEY,
  RutaLogo VARCHAR(500) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4;

-- PFX por RFC (cancelación en línea).
CREATE TABLE IF NOT EXISTS pfx (
  IdPFX INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RfcCont VARCHAR(13) NOT NULL,
  Ruta VARCHAR(500) NOT NULL DEFAULT '',
  Password VARCHAR(255) NOT NULL DEFAULT '',
  UNIQUE KEY uk_pfx_rfc (RfcCont)
) CHARACTER SET utf8mb4;

-- Addendas activadas por RFC.
CREATE TABLE IF NOT EXISTS addenda (
  IdAddenda INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RfcCont VARCHAR(13) NOT NULL,
  Descripcion VARCHAR(100) NOT NULL,
  Estatus VARCHAR(1) NOT NULL DEFAULT 'A',
  UNIQUE KEY uk_addenda (RfcCont, Descripcion)
) CHARACTER SET utf8mb4;

-- Envío por FTP / buró EDI por RFC y addenda.
CREATE TABLE IF NOT EXISTS ftp (
  IdFTP INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RfcCont VARCHAR(13) NOT NULL,
  Usuario VARCHAR(100) NOT NULL DEFAULT '',
  Contrasena VARCHAR(255) NOT NULL DEFAULT '',
  URL VARCHAR(500) NOT NULL DEFAULT '',
  UsoME TINYINT(1) NOT NULL DEFAULT 0,
  ADDENDA VARCHAR(100) NOT NULL DEFAULT '',
  BURO VARCHAR(50) NOT NULL DEFAULT '',
  KEY ix_ftp (RfcCont, ADDENDA)
) CHARACTER SET utf8mb4;

-- Entrega de addenda Soriana Reverse.
CREATE TABLE IF NOT EXISTS addsr (
  Id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Rfc VARCHAR(13) NOT NULL,
  RutaAcuse VARCHAR(500) NOT NULL DEFAULT '',
  EntregaAuto TINYINT(1) NOT NULL DEFAULT 0,
  EntregaProductivo TINYINT(1) NOT NULL DEFAULT 0
) CHARACTER SET utf8mb4;

-- Entrega de addenda Diconsa.
CREATE TABLE IF NOT EXISTS adddico (
  Id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Rfc VARCHAR(13) NOT NULL,
  RutaAcuse VARCHAR(500) NOT NULL DEFAULT '',
  EntregaAuto TINYINT(1) NOT NULL DEFAULT 0,
  EntregaProductivo TINYINT(1) NOT NULL DEFAULT 0,
  Proveedor VARCHAR(100) NOT NULL DEFAULT '',
  Mail VARCHAR(255) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4;

-- Entrega de addenda HEB (AMC71).
CREATE TABLE IF NOT EXISTS addheb (
  Id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Rfc VARCHAR(13) NOT NULL,
  RutaAcuse VARCHAR(500) NOT NULL DEFAULT '',
  EntregaAuto TINYINT(1) NOT NULL DEFAULT 0,
  EntregaProductivo TINYINT(1) NOT NULL DEFAULT 0,
  Usuario VARCHAR(100) NOT NULL DEFAULT '',
  Password VARCHAR(255) NOT NULL DEFAULT '',
  UrlProd VARCHAR(500) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4;

-- Cabecera de CFD/CFDI.
-- Status: P pendiente, A timbrado, I inválido, D factura global depositada, C cancelado.
-- Envio: N, P (FTP...), S (Soriana), D (Diconsa), H (HEB); Resguardo: N, P, E. MailEnviado: '', S, E.
CREATE TABLE IF NOT EXISTS cfdfacturas (
  IdCFDFacturas INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RfcCont VARCHAR(13) NOT NULL DEFAULT '',
  NombreCont VARCHAR(500) NOT NULL DEFAULT '',
  DFCont TEXT,
  EEEmisor TEXT,
  RfcCli VARCHAR(13) NOT NULL DEFAULT '',
  NombreCli VARCHAR(500) NOT NULL DEFAULT '',
  RECliente TEXT,
  Serie VARCHAR(25) NOT NULL DEFAULT '',
  Folio BIGINT NOT NULL DEFAULT 0,
  Fecha DATETIME NULL,
  TipoDocto VARCHAR(5) NOT NULL DEFAULT '',
  Version VARCHAR(5) NOT NULL DEFAULT '',
  NombreArchivo VARCHAR(500) NOT NULL DEFAULT '',
  NoAprob VARCHAR(20) NOT NULL DEFAULT '',
  AnioAprob INT NOT NULL DEFAULT 0,
  motivoDescuento VARCHAR(500) NOT NULL DEFAULT '',
  NumCtaPago VARCHAR(100) NOT NULL DEFAULT '',
  tipoDeComprobante VARCHAR(10) NOT NULL DEFAULT '',
  Moneda VARCHAR(5) NOT NULL DEFAULT '',
  SubTotal DECIMAL(20,6) NOT NULL DEFAULT 0,
  Descuento DECIMAL(20,6) NOT NULL DEFAULT 0,
  TotalImpuestosRetenidos DECIMAL(20,6) NOT NULL DEFAULT 0,
  TotalImpuestosTrasladados DECIMAL(20,6) NOT NULL DEFAULT 0,
  Total DECIMAL(20,6) NOT NULL DEFAULT 0,
  tipoIVA DECIMAL(10,6) NOT NULL DEFAULT 0,
  Impuesto DECIMAL(20,6) NOT NULL DEFAULT 0,
  Status VARCHAR(1) NOT NULL DEFAULT 'P',
  CodError VARCHAR(20) NOT NULL DEFAULT '',
  Mensaje TEXT,
  idGUID VARCHAR(100) NOT NULL DEFAULT '',
  Hash VARCHAR(128) NOT NULL DEFAULT '',
  CadenaOriginal LONGTEXT,
  Addenda LONGTEXT,
  Mail VARCHAR(1000) NOT NULL DEFAULT '',
  CveAdd VARCHAR(100) NOT NULL DEFAULT '',
  MailEnviado VARCHAR(1) NOT NULL DEFAULT '',
  Envio VARCHAR(1) NOT NULL DEFAULT 'N',
  Resguardo VARCHAR(1) NOT NULL DEFAULT 'N',
  cantConceptos INT NOT NULL DEFAULT 0,
  fechaDepositado DATETIME NULL,
  fechaUltimaConsultaObtenerTimbre DATETIME NULL,
  idPeticion VARCHAR(100) NOT NULL DEFAULT '',
  KEY ix_cfd_rsf (RfcCont, Serie, Folio),
  KEY ix_cfd_status (Status)
) CHARACTER SET utf8mb4;

-- Conceptos (partidas) por comprobante.
CREATE TABLE IF NOT EXISTS conceptos (
  IdConcepto INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IdCFDFacturas INT NOT NULL,
  Cantidad DECIMAL(20,6) NOT NULL DEFAULT 0,
  Unidad VARCHAR(100) NOT NULL DEFAULT '',
  NoIdentificacion VARCHAR(100) NOT NULL DEFAULT '',
  ClaveProdServ VARCHAR(10) NOT NULL DEFAULT '',
  ClaveUnidad VARCHAR(5) NOT NULL DEFAULT '',
  Descripcion TEXT,
  ValorUnitario DECIMAL(20,6) NOT NULL DEFAULT 0,
  Importe DECIMAL(20,6) NOT NULL DEFAULT 0,
  KEY ix_conc_cfd (IdCFDFacturas)
) CHARACTER SET utf8mb4;

-- Información aduanera por comprobante.
CREATE TABLE IF NOT EXISTS infoaduanera (
  IdInfoAduanera INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IdCFDFacturas INT NOT NULL,
  Numero VARCHAR(50) NOT NULL DEFAULT '',
  Nombre VARCHAR(255) NOT NULL DEFAULT '',
  Fecha DATETIME NULL,
  KEY ix_adu_cfd (IdCFDFacturas)
) CHARACTER SET utf8mb4;

-- Timbre fiscal digital de cada CFDI.
CREATE TABLE IF NOT EXISTS timbre (
  IdTimbre INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IdCFDFacturas INT NOT NULL,
  UUID VARCHAR(36) NOT NULL,
  Version VARCHAR(5) NOT NULL DEFAULT '',
  FechaTimbrado DATETIME NULL,
  SelloCFD TEXT,
  NoCertificadoSAT VARCHAR(20) NOT NULL DEFAULT '',
  SelloSAT TEXT,
  RfcProvCertif VARCHAR(13) NOT NULL DEFAULT '',
  Leyenda VARCHAR(500) NOT NULL DEFAULT '',
  Timbre LONGTEXT,
  KEY ix_tim_uuid (UUID),
  KEY ix_tim_cfd (IdCFDFacturas)
) CHARACTER SET utf8mb4;

-- Cabecera de comprobantes de retenciones. Status P, A, I, C.
CREATE TABLE IF NOT EXISTS retenciones (
  IdRetenciones INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RFCEmisor VARCHAR(13) NOT NULL DEFAULT '',
  NomEmisor VARCHAR(500) NOT NULL DEFAULT '',
  RfcReceptor VARCHAR(13) NOT NULL DEFAULT '',
  NomReceptor VARCHAR(500) NOT NULL DEFAULT '',
  Serie VARCHAR(25) NOT NULL DEFAULT '',
  Folio VARCHAR(20) NOT NULL DEFAULT '',
  Fecha DATETIME NULL,
  TipoDocto VARCHAR(5) NOT NULL DEFAULT 'RE',
  Version VARCHAR(5) NOT NULL DEFAULT '',
  NombreArchivo VARCHAR(500) NOT NULL DEFAULT '',
  MontoTotOperacion DECIMAL(20,6) NOT NULL DEFAULT 0,
  MontoTotRet DECIMAL(20,6) NOT NULL DEFAULT 0,
  CadenaOriginal LONGTEXT,
  Status VARCHAR(1) NOT NULL DEFAULT 'P',
  CodError VARCHAR(20) NOT NULL DEFAULT '',
  Mensaje TEXT,
  idGUID VARCHAR(100) NOT NULL DEFAULT '',
  Addenda LONGTEXT,
  Mail VARCHAR(1000) NOT NULL DEFAULT '',
  MailEnviado VARCHAR(1) NOT NULL DEFAULT '',
  Envio VARCHAR(1) NOT NULL DEFAULT 'N',
  Resguardo VARCHAR(1) NOT NULL DEFAULT 'N',
  KEY ix_ret_rsf (RFCEmisor, Serie, Folio)
) CHARACTER SET utf8mb4;

-- Timbre de cada retención.
CREATE TABLE IF NOT EXISTS timbreret (
  IdTimbreRet INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IdRetenciones INT NOT NULL,
  UUID VARCHAR(36) NOT NULL,
  Version VARCHAR(5) NOT NULL DEFAULT '',
  FechaTimbrado DATETIME NULL,
  SelloCFD TEXT,
  NoCertificadoSAT VARCHAR(20) NOT NULL DEFAULT '',
  SelloSAT TEXT,
  Timbre LONGTEXT,
  KEY ix_timret_uuid (UUID),
  KEY ix_timret_ret (IdRetenciones)
) CHARACTER SET utf8mb4;

-- Acuses de cancelación del PAC (CFDI) y su detalle por UUID.
CREATE TABLE IF NOT EXISTS acuse (
  IdAcusePadre INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Rfc VARCHAR(13) NOT NULL DEFAULT '',
  Fecha DATETIME NULL,
  Acuse LONGTEXT,
  Sello TEXT,
  Status VARCHAR(10) NOT NULL DEFAULT ''
) CHARACTER SET utf8mb4;

CREATE TABLE IF NOT EXISTS acusedetalle (
  IdAcuseDetalle INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IdAcusePadre INT NOT NULL,
  UUID VARCHAR(36) NOT NULL DEFAULT '',
  Status VARCHAR(10) NOT NULL DEFAULT '',
  IdCFDI INT NOT NULL DEFAULT 0,
  KEY ix_acd_padre (IdAcusePadre)
) CHARACTER SET utf8mb4;

-- Acuses de cancelación de retenciones y su detalle.
CREATE TABLE IF NOT EXISTS acuseret LIKE acuse;

CREATE TABLE IF NOT EXISTS acusedetalleret LIKE acusedetalle;

-- Peticiones de cancelación 2018 (cabecera). Notificacion: P por notificar, S enviada, E error.
CREATE TABLE IF NOT EXISTS peticionescanc (
  IdPeticion VARCHAR(100) NOT NULL PRIMARY KEY,
  RfcEmisor VARCHAR(13) NOT NULL DEFAULT '',
  FechaProcesamInic DATETIME NULL,
  Notificacion VARCHAR(1) NOT NULL DEFAULT '',
  KEY ix_pet_rfc (RfcEmisor)
) CHARACTER SET utf8mb4;

-- Detalle por UUID de cada petición. Estatus = PeticionesCancDetalleBE.TipoEstatus.
CREATE TABLE IF NOT EXISTS peticionescancdetalle (
  IdDetalle INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  IdPeticion VARCHAR(100) NOT NULL,
  IdCfdi INT NOT NULL DEFAULT 0,
  Uuid VARCHAR(36) NOT NULL DEFAULT '',
  Serie VARCHAR(25) NOT NULL DEFAULT '',
  Folio VARCHAR(20) NOT NULL DEFAULT '',
  FechaEmision DATETIME NULL,
  RfcReceptor VARCHAR(13) NOT NULL DEFAULT '',
  Total DECIMAL(20,6) NOT NULL DEFAULT 0,
  SelloCfd TEXT,
  TipoComprobante VARCHAR(5) NOT NULL DEFAULT '',
  ExisteEnBD TINYINT(1) NOT NULL DEFAULT 0,
  Estatus INT NOT NULL DEFAULT 0,
  FechaRespuesta DATETIME NULL,
  FechaUltimaConsulta DATETIME NULL,
  DescripcionEstatus VARCHAR(500) NOT NULL DEFAULT '',
  CodigoEstatus VARCHAR(100) NOT NULL DEFAULT '',
  EsCancelable VARCHAR(100) NOT NULL DEFAULT '',
  Estado VARCHAR(100) NOT NULL DEFAULT '',
  EstatusCancelacion VARCHAR(100) NOT NULL DEFAULT '',
  Observaciones TEXT,
  KEY ix_petd_pet (IdPeticion),
  KEY ix_petd_cfdi (IdCfdi),
  KEY ix_petd_uuid (Uuid)
) CHARACTER SET utf8mb4;

-- Bitácora de procesamiento.
CREATE TABLE IF NOT EXISTS bitacora (
  IdBitacora INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Serie VARCHAR(25) NOT NULL DEFAULT '',
  Folio VARCHAR(20) NOT NULL DEFAULT '',
  Fecha DATETIME NULL,
  Estado VARCHAR(50) NOT NULL DEFAULT '',
  Mensaje TEXT,
  KEY ix_bit_serie (Serie)
) CHARACTER SET utf8mb4;

-- Rutas de los servicios: todas apuntan al servidor de reemplazo local (stubs/), http://127.0.0.1:8090/<NOMBRE>.
INSERT IGNORE INTO rutas (Nombre, Url) VALUES
  ('SIFEISERVICE', 'http://127.0.0.1:8090/SIFEISERVICE'),
  ('SIFEISERVICE_PREF', 'http://127.0.0.1:8090/SIFEISERVICE_PREF'),
  ('SIFEIRETENCIONES', 'http://127.0.0.1:8090/SIFEIRETENCIONES'),
  ('FACTURADORWEB', 'http://127.0.0.1:8090/FACTURADORWEB'),
  ('EDICOM', 'http://127.0.0.1:8090/EDICOM'),
  ('RESGUARDOS', 'http://127.0.0.1:8090/RESGUARDOS'),
  ('SERIES', 'http://127.0.0.1:8090/SERIES');

-- Timbrador con que se instala el producto.
INSERT IGNORE INTO timbrador (Id, Clave) VALUES (1, 'SIFEIPAC');
