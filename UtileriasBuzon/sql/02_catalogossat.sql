-- Catálogos del SAT para CFDI 3.3 (base catalogossat): clave y descripción de cada catálogo que
-- usan la generación del CFDI 3.3 y su PDF. Solo los renglones de uso común.
USE catalogossat;

CREATE TABLE IF NOT EXISTS c_FormaPago (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_MetodoPago (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_UsoCFDI (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_RegimenFiscal (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_Moneda (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '', Decimales INT NOT NULL DEFAULT 2) CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_TipoDeComprobante (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_Impuesto (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_TipoFactor (Clave VARCHAR(10) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_TipoRelacion (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_Pais (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_ClaveUnidad (Clave VARCHAR(5) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;
CREATE TABLE IF NOT EXISTS c_ClaveProdServ (Clave VARCHAR(10) NOT NULL PRIMARY KEY, Descripcion VARCHAR(255) NOT NULL DEFAULT '') CHARACTER SET utf8mb4;

INSERT IGNORE INTO c_FormaPago VALUES
 ('01','Efectivo'),('02','Cheque nominativo'),('03','Transferencia electrónica de fondos'),
 ('04','Tarjeta de crédito'),('05','Monedero electrónico'),('06','Dinero electrónico'),
 ('08','Vales de despensa'),('12','Dación en pago'),('13','Pago por subrogación'),
 ('14','Pago por consignación'),('15','Condonación'),('17','Compensación'),('23','Novación'),
 ('24','Confusión'),('25','Remisión de deuda'),('26','Prescripción o caducidad'),
 ('27','A satisfacción del acreedor'),('28','Tarjeta de débito'),('29','Tarjeta de servicios'),
 ('30','Aplicación de anticipos'),('31','Intermediario pagos'),('99','Por definir');
INSERT IGNORE INTO c_MetodoPago VALUES
 ('PUE','Pago en una sola exhibición'),('PPD','Pago en parcialidades o diferido');
INSERT IGNORE INTO c_UsoCFDI VALUES
 ('G01','Adquisición de mercancias'),('G02','Devoluciones, descuentos o bonificaciones'),
 ('G03','Gastos en general'),('I01','Construcciones'),('I02','Mobilario y equipo de oficina por inversiones'),
 ('I03','Equipo de transporte'),('I04','Equipo de computo y accesorios'),
 ('I05','Dados, troqueles, moldes, matrices y herramental'),('I06','Comunicaciones telefónicas'),
 ('I07','Comunicaciones satelitales'),('I08','Otra maquinaria y equipo'),
 ('D01','Honorarios médicos, dentales y gastos hospitalarios.'),
 ('D02','Gastos médicos por incapacidad o discapacidad'),('D03','Gastos funerales.'),
 ('D04','Donativos.'),('D05','Intereses reales efectivamente pagados por créditos hipotecarios (casa habitación).'),
 ('D06','Aportaciones voluntarias al SAR.'),('D07','Primas por seguros de gastos médicos.'),
 ('D08','Gastos de transportación escolar obligatoria.'),
 ('D09','Depósitos en cuentas para el ahorro, primas que tengan como base planes de pensiones.'),
 ('D10','Pagos por servicios educativos (colegiaturas)'),('P01','Por definir');
INSERT IGNORE INTO c_RegimenFiscal VALUES
 ('601','General de Ley Personas Morales'),('603','Personas Morales con Fines no Lucrativos'),
 ('605','Sueldos y Salarios e Ingresos Asimilados a Salarios'),('606','Arrendamiento'),
 ('608','Demás ingresos'),('609','Consolidación'),('610','Residentes en el Extranjero sin Establecimiento Permanente en México'),
 ('611','Ingresos por Dividendos (socios y accionistas)'),
 ('612','Personas Físicas con Actividades Empresariales y Profesionales'),
 ('614','Ingresos por intereses'),('616','Sin obligaciones fiscales'),
 ('620','Sociedades Cooperativas de Producción que optan por diferir sus ingresos'),
 ('621','Incorporación Fiscal'),('622','Actividades Agrícolas, Ganaderas, Silvícolas y Pesqueras'),
 ('623','Opcional para Grupos de Sociedades'),('624','Coordinados'),
 ('628','Hidrocarburos'),('629','De los Regímenes Fiscales Preferentes y de las Empresas Multinacionales'),
 ('630','Enajenación de acciones en bolsa de valores');
INSERT IGNORE INTO c_Moneda VALUES
 ('MXN','Peso Mexicano',2),('USD','Dolar americano',2),('EUR','Euro',2),('CAD','Dolar Canadiense',2),
 ('XXX','Los códigos asignados para las transacciones en que intervenga ninguna moneda',0);
INSERT IGNORE INTO c_TipoDeComprobante VALUES
 ('I','Ingreso'),('E','Egreso'),('T','Traslado'),('N','Nómina'),('P','Pago');
INSERT IGNORE INTO c_Impuesto VALUES ('001','ISR'),('002','IVA'),('003','IEPS');
INSERT IGNORE INTO c_TipoFactor VALUES ('Tasa','Tasa'),('Cuota','Cuota'),('Exento','Exento');
INSERT IGNORE INTO c_TipoRelacion VALUES
 ('01','Nota de crédito de los documentos relacionados'),('02','Nota de débito de los documentos relacionados'),
 ('03','Devolución de mercancía sobre facturas o traslados previos'),('04','Sustitución de los CFDI previos'),
 ('05','Traslados de mercancias facturados previamente'),('06','Factura generada por los traslados previos'),
 ('07','CFDI por aplicación de anticipo');
INSERT IGNORE INTO c_Pais VALUES ('MEX','México'),('USA','Estados Unidos (los)'),('CAN','Canadá');
INSERT IGNORE INTO c_ClaveUnidad VALUES
 ('H87','Pieza'),('E48','Unidad de servicio'),('ACT','Actividad'),('KGM','Kilogramo'),
 ('LTR','Litro'),('MTR','Metro'),('XBX','Caja'),('EA','Elemento'),('C62','Uno');
INSERT IGNORE INTO c_ClaveProdServ VALUES
 ('01010101','No existe en el catálogo'),('84111506','Servicios de facturación'),
 ('80131500','Alquiler y arrendamiento de propiedades o edificaciones'),
 ('80111600','Servicios de personal temporal'),('43211500','Computadores'),
 ('50202306','Refrescos'),('78101802','Servicios transporte de carga por carretera (en camión) a nivel regional y nacional');
