-- MariaDB schema of the program: one table per entity class (modEntities), with the
-- columns that the code reads and writes.

CREATE TABLE parametro (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  valor TEXT,
  descripcion VARCHAR(255),
  sucursal_id INT NOT NULL DEFAULT 0,
  acceso INT NOT NULL DEFAULT 0,
  grupo VARCHAR(100),
  UNIQUE KEY uq_parametro (nombre, sucursal_id)
);

CREATE TABLE empresa (
  id INT AUTO_INCREMENT PRIMARY KEY,
  razonsocial VARCHAR(150) NOT NULL,
  cuit VARCHAR(13),
  marca VARCHAR(100),
  condicion_iva VARCHAR(50),
  -- "name=value" lines: nombre_campo_cuit.
  adicionales TEXT NULL
);

CREATE TABLE sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  nro INT NOT NULL DEFAULT 1,
  entidad_id INT,
  empresa_id INT NOT NULL,
  pic_icon BLOB NULL
);

CREATE TABLE usuario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT,
  usuario VARCHAR(50) NOT NULL,
  nombre VARCHAR(100),
  apellido VARCHAR(100),
  activo TINYINT(1) NOT NULL DEFAULT 1,
  superusuario TINYINT(1) NOT NULL DEFAULT 0,
  -- The password's SHA-1: with it the user authorizes another user's operation (FrmAutorizar).
  clave VARCHAR(40) NOT NULL DEFAULT ''
);

CREATE TABLE rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  -- "name=value" lines: PERMISOS, es_vendedor and filtrar_categoria_cliente (category ids).
  adicionales TEXT NULL
);

CREATE TABLE usuario_rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  usuario_id INT NOT NULL,
  rol_id INT NOT NULL
);

CREATE TABLE permiso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL UNIQUE,
  descripcion VARCHAR(255),
  grupo VARCHAR(100)
);

CREATE TABLE rol_permiso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  rol_id INT NOT NULL,
  permiso_id INT NOT NULL
);

CREATE TABLE entidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  apellido VARCHAR(100) NOT NULL DEFAULT '',
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  tipo_documento VARCHAR(10) NOT NULL DEFAULT 'DNI',
  nro_documento VARCHAR(20) NOT NULL DEFAULT '',
  cuil VARCHAR(20) NOT NULL DEFAULT '',
  domicilio VARCHAR(200) NOT NULL DEFAULT '',
  baja TINYINT(1) NOT NULL DEFAULT 0,
  localidad_id INT NOT NULL DEFAULT 0,
  estado_civil VARCHAR(30) NOT NULL DEFAULT '',
  sexo VARCHAR(10) NOT NULL DEFAULT '',
  fecha_nacimiento DATE NULL,
  mail VARCHAR(150) NOT NULL DEFAULT '',
  observacion TEXT NULL,
  foto LONGBLOB NULL,
  iva VARCHAR(50) NOT NULL DEFAULT 'CONSUMIDOR FINAL',
  KEY ix_entidad_doc (nro_documento),
  KEY ix_entidad_cuil (cuil)
);

-- A client's row: its entity (entidad_id) with its client data.
CREATE TABLE cliente (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL UNIQUE,
  -- When the client last changed: the mobile export sends those changed since its last run.
  fecha_actualizacion DATETIME NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  estado_id INT NOT NULL DEFAULT 0,
  legajo VARCHAR(30) NOT NULL DEFAULT '',
  fecha_casamiento DATE NULL,
  fecha_bloqueo DATE NULL,
  profesion_id INT NOT NULL DEFAULT 0,
  ocupacion_id INT NOT NULL DEFAULT 0,
  cupo DECIMAL(14,2) NOT NULL DEFAULT 0,
  exdomicilio VARCHAR(200) NOT NULL DEFAULT '',
  domicilio_laboral VARCHAR(200) NOT NULL DEFAULT '',
  tienemail TINYINT(1) NOT NULL DEFAULT 0,
  tienetelefono TINYINT(1) NOT NULL DEFAULT 0,
  tieneanio TINYINT(1) NOT NULL DEFAULT 0,
  adicionales TEXT NULL,
  valora TEXT NULL
);

-- A client category: its name (categoria) and the code that an agreement knows it by
-- (descripcion). A client's id is its entity's id (cliente_id = entidad.id).
CREATE TABLE cliente_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  categoria VARCHAR(100) NOT NULL,
  descripcion VARCHAR(100) NOT NULL DEFAULT '',
  padre_id INT NOT NULL DEFAULT 0,
  -- "name=value" lines: mayorista and formas_pago.
  adicionales TEXT NULL
);

CREATE TABLE cliente_cliente_cat (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL,
  cliente_categoria_id INT NOT NULL
);

CREATE TABLE provincia (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  pais_id INT NOT NULL DEFAULT 0
);

CREATE TABLE localidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  cp VARCHAR(10) NOT NULL DEFAULT '',
  provincia_id INT NOT NULL DEFAULT 0
);

-- A bank; codigo is its number in the CBU (the first three digits).
CREATE TABLE banco (
  id INT AUTO_INCREMENT PRIMARY KEY,
  codigo VARCHAR(3) NOT NULL,
  nombre VARCHAR(100) NOT NULL
);

CREATE TABLE entidad_cuenta (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL,
  cbu VARCHAR(22) NOT NULL,
  tipo VARCHAR(20) NOT NULL DEFAULT '',
  descripcion VARCHAR(100) NOT NULL DEFAULT '',
  cuit VARCHAR(20) NOT NULL DEFAULT '',
  banco_id INT NOT NULL DEFAULT 0,
  KEY ix_entidad_cuenta_cbu (cbu)
);

CREATE TABLE telefono (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL,
  cod_area VARCHAR(10) NOT NULL DEFAULT '',
  numero VARCHAR(30) NOT NULL DEFAULT '',
  tipo VARCHAR(20) NOT NULL DEFAULT '',
  horario_manana VARCHAR(30) NOT NULL DEFAULT '',
  horario_tarde VARCHAR(30) NOT NULL DEFAULT ''
);

CREATE TABLE mail (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL,
  mail VARCHAR(150) NOT NULL
);

CREATE TABLE moneda (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(50) NOT NULL,
  simbolo VARCHAR(5) NOT NULL,
  cotizacion DECIMAL(14,4) NOT NULL DEFAULT 1
);

-- An account's id is its code; madre_id groups the child accounts; cta_cte is the current
-- account that holds its instalments (its own id, for a current account).
CREATE TABLE cuenta (
  id INT PRIMARY KEY,
  codigo VARCHAR(20) NOT NULL,
  descripcion VARCHAR(150) NOT NULL,
  madre_id INT NOT NULL DEFAULT 0,
  cta_cte INT NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1,
  -- The account's income account (where what is charged on it is credited) and its receivable
  -- account (a tax's, or the commissions of a Cuenta Digital account).
  ingreso INT NOT NULL DEFAULT 0,
  acobrar INT NOT NULL DEFAULT 0
);

CREATE TABLE forma_pago (
  id INT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  cuenta_id INT NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1,
  proceso_subgrupo_id INT NOT NULL DEFAULT 0,
  adicionales TEXT,
  -- Whom the method is offered to (CLIENTE...), its place in the list, and the operations it
  -- serves: conciliated (SI), not conciliated (NO) or both ('').
  aplicable VARCHAR(50) NOT NULL DEFAULT 'CLIENTE',
  orden INT NOT NULL DEFAULT 0,
  operacion_conciliada VARCHAR(2) NOT NULL DEFAULT ''
);

CREATE TABLE factura (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_factura VARCHAR(20) NOT NULL DEFAULT '',
  tipo VARCHAR(5) NOT NULL DEFAULT '',
  tipo_factura VARCHAR(30) NOT NULL DEFAULT 'FACTURA',
  fecha DATE,
  entidad_id INT NOT NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  pto_vta_id INT NOT NULL DEFAULT 0,
  proceso_id INT NOT NULL DEFAULT 0,
  conciliado TINYINT(1) NOT NULL DEFAULT 0,
  -- NULL while the invoice stands: the card-migration query asks ISNULL(f.anulado).
  anulado TINYINT(1) NULL DEFAULT NULL,
  ticket_proforma VARCHAR(30),
  observacion TEXT NULL,
  prefactura_id INT NOT NULL DEFAULT 0,
  comunicacion_linea_id INT NOT NULL DEFAULT 0,
  -- "name=value" lines (fe_cae, fe_vto_cae, fe_nro from the e-invoice authority,
  -- nro_factura_remito, cliente_sucursal_id, imprimir_observaciones...).
  adicionales TEXT NULL,
  fe_request TEXT NULL,
  fe_response TEXT NULL,
  vencimiento DATE NULL,
  KEY ix_factura_nro (nro_factura)
);

CREATE TABLE pago (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_id INT NOT NULL,
  forma_pago_id INT NOT NULL,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  anulado TINYINT(1) NOT NULL DEFAULT 0,
  -- The receipt the payment belongs to (0: none).
  recibo_id INT NOT NULL DEFAULT 0
);

-- A payment on an agreement's current account: the sale's process and the payment medium's
-- number (the card number, on a card agreement).
CREATE TABLE pago_ctacte (
  id INT AUTO_INCREMENT PRIMARY KEY,
  pago_id INT NOT NULL,
  proceso_id INT NOT NULL DEFAULT 0,
  comprobante VARCHAR(30) NOT NULL DEFAULT '',
  cuotas INT NOT NULL DEFAULT 0,
  interes DECIMAL(8,2) NOT NULL DEFAULT 0,
  vencimiento DATE NULL
);

CREATE TABLE proceso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  operacion VARCHAR(60) NOT NULL,
  comprobante VARCHAR(30) NOT NULL DEFAULT '',
  fecha_operacion DATE,
  observacion VARCHAR(500) NOT NULL DEFAULT '',
  fechahora DATETIME NOT NULL,
  sucursal_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0
);

-- A ledger line. A sale's instalments are debe lines on the agreement's current account, with
-- the voucher number and instalment; their payments are haber lines with the same ones.
CREATE TABLE libro_diario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  proceso_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  cuenta_id INT NOT NULL,
  debe DECIMAL(14,2) NOT NULL DEFAULT 0,
  haber DECIMAL(14,2) NOT NULL DEFAULT 0,
  -- Long enough for an advance's "Anticipo por liquidacion de comisión".
  comprobante VARCHAR(100) NOT NULL DEFAULT '',
  cuota INT NOT NULL DEFAULT 0,
  cuotas INT NOT NULL DEFAULT 0,
  vencimiento DATE,
  moneda_id INT NOT NULL DEFAULT 1,
  sucursal_id INT NOT NULL DEFAULT 0,
  conciliado TINYINT(1) NOT NULL DEFAULT 0,
  reg_real INT NOT NULL DEFAULT 0,
  factura_id INT NOT NULL DEFAULT 0,
  forma_pago_id INT NOT NULL DEFAULT 0,
  KEY ix_libro_diario_entidad (entidad_id, cuenta_id, comprobante, cuota),
  KEY ix_libro_diario_cuenta (cuenta_id, vencimiento)
);

CREATE TABLE rendicion_proceso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  proceso_id INT NOT NULL,
  factura_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0,
  cuenta_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME,
  fecha_rendicion DATETIME,
  respuesta VARCHAR(255) NOT NULL DEFAULT '',
  cbu VARCHAR(30) NOT NULL DEFAULT '',
  nro_tarjeta VARCHAR(30) NOT NULL DEFAULT '',
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  adicionales TEXT
);

-- The card processor's settlement table and its card holders, read by
-- ClsRendiciones.CargarTablaMigracion.
CREATE TABLE tarjetaclientes (
  DNI VARCHAR(20) NOT NULL,
  Folio VARCHAR(30) NOT NULL
);

CREATE TABLE tarjetavisa (
  IDUSER VARCHAR(30) NOT NULL,
  DatoOpcional VARCHAR(50),
  DatoOpcional2 INT,
  NroTarjeta VARCHAR(20),
  Importe DECIMAL(14,2),
  Aplicado VARCHAR(10),
  Observaciones VARCHAR(255)
);

-- Accruals and Cuenta Digital payments.
CREATE TABLE impuesto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(50) NOT NULL,
  tipo VARCHAR(20) NOT NULL DEFAULT '',
  valor DECIMAL(8,2) NOT NULL DEFAULT 0,
  cuenta_id INT NOT NULL DEFAULT 0
);

-- A Cuenta Digital account: its payments page is url followed by the date (yyyyMMdd).
CREATE TABLE cuenta_digital (
  id INT AUTO_INCREMENT PRIMARY KEY,
  numero_cuenta VARCHAR(30) NOT NULL,
  descripcion VARCHAR(100) NOT NULL DEFAULT '',
  url VARCHAR(255) NOT NULL DEFAULT '',
  entidad_id INT NOT NULL DEFAULT 0,
  cuenta_id INT NOT NULL DEFAULT 0,
  fecha_alta DATE
);

-- A coupon issued for a payment; cheksum is set when the payment is registered.
CREATE TABLE pago_digital (
  id INT AUTO_INCREMENT PRIMARY KEY,
  pago_id INT NOT NULL,
  cuenta_digital_id INT NOT NULL,
  nro_cupon VARCHAR(30) NOT NULL,
  fecha_pago DATE,
  importe_bruto DECIMAL(14,2) NOT NULL DEFAULT 0,
  importe_comision DECIMAL(14,2) NOT NULL DEFAULT 0,
  cheksum VARCHAR(64) NOT NULL DEFAULT '',
  KEY ix_pago_digital_cupon (nro_cupon)
);

-- A notice shows from fecha_inicio to fecha_fin ('1900-01-01': no end) to its recipients:
-- users (usuario_id) and roles (rol_id), the other one left at 0.
CREATE TABLE notificacion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  mensaje TEXT NOT NULL,
  fecha_inicio DATE NOT NULL,
  fecha_fin DATE NOT NULL DEFAULT '1900-01-01'
);

CREATE TABLE notificacion_receptor (
  id INT AUTO_INCREMENT PRIMARY KEY,
  notificacion_id INT NOT NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  rol_id INT NOT NULL DEFAULT 0,
  KEY ix_notificacion_receptor (notificacion_id)
);

-- The users of a branch (the notice recipients offered).
CREATE TABLE usuario_sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  usuario_id INT NOT NULL,
  sucursal_id INT NOT NULL
);

-- Vendors and suppliers.
-- A supplier is an entity (a vendor paid commissions is one too); its current account is kept in
-- libro_diario on the account that parametro CUENTA_PROVEEDORES names.
CREATE TABLE proveedor (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL,
  razon_social VARCHAR(150) NOT NULL DEFAULT '',
  legajo VARCHAR(30) NOT NULL DEFAULT '',
  codigo VARCHAR(30) NOT NULL DEFAULT '',
  KEY ix_proveedor_entidad (entidad_id)
);

-- Commission rules: a percentage for a period, by payment method or by product (combos).
CREATE TABLE comision (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(100) NOT NULL DEFAULT '',
  periodo VARCHAR(20) NOT NULL,
  porcentaje DECIMAL(6,2) NOT NULL DEFAULT 0
);

CREATE TABLE comision_forma_pago (
  id INT AUTO_INCREMENT PRIMARY KEY,
  comision_id INT NOT NULL,
  forma_pago_id INT NOT NULL
);

CREATE TABLE comision_producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  comision_id INT NOT NULL,
  producto_id INT NOT NULL
);

CREATE TABLE gasto_tipo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(100) NOT NULL,
  pertenece VARCHAR(50) NOT NULL DEFAULT ''
);

-- A service sold on an invoice; cuenta_id is the account its sale is credited to (0: sales).
CREATE TABLE servicio (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(150) NOT NULL DEFAULT '',
  detalle VARCHAR(150) NOT NULL DEFAULT '',
  tipo VARCHAR(50) NOT NULL DEFAULT '',
  aplicable VARCHAR(50) NOT NULL DEFAULT '',
  observacion VARCHAR(100) NOT NULL DEFAULT '',
  iva DECIMAL(5,2) NOT NULL DEFAULT 21,
  cuenta_id INT NOT NULL DEFAULT 0,
  precio DECIMAL(14,2) NOT NULL DEFAULT 0
);

CREATE TABLE producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(150) NOT NULL DEFAULT '',
  es_combo TINYINT(1) NOT NULL DEFAULT 0,
  cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  cod_bar_proveedor VARCHAR(50) NOT NULL DEFAULT '',
  rubro_id INT NOT NULL DEFAULT 0,
  marca_id INT NOT NULL DEFAULT 0,
  es_producto_stk TINYINT(1) NOT NULL DEFAULT 1,
  -- The retirement date, as the stock and sales classes read it.
  baja DATETIME NULL,
  stockminimo INT NOT NULL DEFAULT 0,
  detalles VARCHAR(255) NOT NULL DEFAULT '',
  garantia VARCHAR(50) NOT NULL DEFAULT '',
  padre_producto_id INT NOT NULL DEFAULT 0,
  KEY ix_producto_cod (cod_bar)
);

CREATE TABLE producto_stk (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  rubro_id INT NOT NULL DEFAULT 0,
  precio DECIMAL(14,2) NOT NULL DEFAULT 0,
  costo DECIMAL(14,2) NOT NULL DEFAULT 0,
  vendido TINYINT(1) NOT NULL DEFAULT 0,
  cod_bar_proveedor VARCHAR(50) NOT NULL DEFAULT '',
  marca VARCHAR(100) NOT NULL DEFAULT '',
  detalles VARCHAR(255) NOT NULL DEFAULT '',
  stockminimo INT NOT NULL DEFAULT 0,
  garantia VARCHAR(50) NOT NULL DEFAULT '',
  utilidad DECIMAL(8,2) NOT NULL DEFAULT 0,
  proveedor_id INT NOT NULL DEFAULT 0
);

-- A sales line: a product unit, a service (tipo REFINANCIACION for a refinancing) or an expense
-- (gasto_tipo_id); iva is the rate (%) included in the price.
CREATE TABLE factura_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_id INT NOT NULL,
  producto_stk_id INT NOT NULL DEFAULT 0,
  servicio_id INT NOT NULL DEFAULT 0,
  gasto_tipo_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1,
  precio DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion DECIMAL(14,2) NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  orden_id INT NOT NULL DEFAULT 0,
  promocion_linea_id INT NOT NULL DEFAULT 0,
  prefactura_linea_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1,
  cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  interes DECIMAL(14,2) NOT NULL DEFAULT 0,
  iva DECIMAL(5,2) NOT NULL DEFAULT 0,
  suntuario DECIMAL(14,2) NOT NULL DEFAULT 0,
  adicionales TEXT NULL,
  combo_id INT NOT NULL DEFAULT 0,
  KEY ix_factura_linea_factura (factura_id)
);

-- A vendor's mobile is a deposit shared by the vendor and the mobile's own seller entity.
CREATE TABLE deposito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  nro_deposito INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  sector_id INT NOT NULL DEFAULT 0,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  descripcion VARCHAR(150) NOT NULL DEFAULT ''
);

-- The depots a vendor sells from.
CREATE TABLE deposito_entidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  deposito_id INT NOT NULL,
  entidad_id INT NOT NULL
);

CREATE TABLE remito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  num_remito VARCHAR(20) NOT NULL DEFAULT '',
  fechahora DATETIME,
  entidad_origen_id INT NOT NULL DEFAULT 0,
  entidad_destino_id INT NOT NULL DEFAULT 0,
  observaciones VARCHAR(500) NOT NULL DEFAULT '',
  anulado TINYINT(1) NOT NULL DEFAULT 0,
  entregado DATETIME NULL,
  sucursal_origen_id INT NOT NULL DEFAULT 0,
  sucursal_destino_id INT NOT NULL DEFAULT 0,
  cliente_sucursal_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0
);

-- A payment order: forma_pago_id is the method it was settled with (0 until it is).
CREATE TABLE orden_pago (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_orden VARCHAR(20) NOT NULL,
  proveedor_id INT NOT NULL,
  fechahora DATETIME NOT NULL,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  proceso_id INT NOT NULL DEFAULT 0,
  forma_pago_id INT NOT NULL DEFAULT 0
);

CREATE TABLE orden_compra (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_orden VARCHAR(20) NOT NULL,
  proveedor_id INT NOT NULL,
  fecha DATE NOT NULL,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  autorizada TINYINT(1) NOT NULL DEFAULT 0,
  observacion VARCHAR(255) NOT NULL DEFAULT ''
);

-- Product categories and brands, stock movements, delivery-note lines, points of sale, presales
-- and tasks, which the reports read too.
CREATE TABLE rubro (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(150) NOT NULL,
  rubro_padre_id INT NOT NULL DEFAULT 0
);

CREATE TABLE marca (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(100) NOT NULL
);

-- A stock movement moves one unit (producto_stk) into a depot or out of it, as its state's tipo
-- (INGRESO or EGRESO) says. A stock unit is in the depot of its last movement (by fechahora, id)
-- when that movement is an INGRESO.
CREATE TABLE movimiento_estado (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(60) NOT NULL,
  tipo VARCHAR(10) NOT NULL
);

CREATE TABLE movimiento (
  id INT AUTO_INCREMENT PRIMARY KEY,
  fechahora DATETIME NOT NULL,
  movimiento_estado_id INT NOT NULL,
  producto_stk_id INT NOT NULL,
  deposito_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  factura_id INT NOT NULL DEFAULT 0,
  remito_id INT NOT NULL DEFAULT 0,
  prefactura_id INT NOT NULL DEFAULT 0,
  propio TINYINT(1) NOT NULL DEFAULT 0,
  estado VARCHAR(30) NOT NULL DEFAULT '',
  KEY ix_movimiento_stk (producto_stk_id, fechahora)
);

CREATE TABLE remito_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  remito_id INT NOT NULL,
  producto_id INT NOT NULL DEFAULT 0,
  producto_stk_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0,
  deposito_origen_id INT NOT NULL DEFAULT 0,
  deposito_destino_id INT NOT NULL DEFAULT 0,
  factura_linea_id INT NOT NULL DEFAULT 0
);

-- A point of sale; adicionales: TIPO_FACTURA (FC, E electronic...), PTO_VTA_FISCAL, OBSERVACIONES, FE_WEBSERVICE.
CREATE TABLE pto_vta (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro INT NOT NULL,
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  sucursal_id INT NOT NULL DEFAULT 0,
  conciliado TINYINT(1) NOT NULL DEFAULT 1,
  tipo_factura_id INT NOT NULL DEFAULT 0,
  adicionales TEXT NULL
);

-- A prefactura (pre-sale) and its lines.
CREATE TABLE prefactura (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_prefactura VARCHAR(20) NOT NULL DEFAULT '',
  fecha DATE NULL,
  entidad_id INT NOT NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  usuario_registra_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  pto_vta_id INT NOT NULL DEFAULT 0,
  tipo VARCHAR(5) NOT NULL DEFAULT 'X',
  tipo_factura VARCHAR(30) NOT NULL DEFAULT 'VENTA',
  conciliado TINYINT(1) NOT NULL DEFAULT 0,
  observaciones TEXT NULL,
  ticket_proforma VARCHAR(30) NOT NULL DEFAULT '',
  comunicacion_linea_id INT NOT NULL DEFAULT 0,
  factura_id INT NOT NULL DEFAULT 0,
  baja TINYINT(1) NOT NULL DEFAULT 0,
  adicionales TEXT NULL
);

CREATE TABLE prefactura_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  prefactura_id INT NOT NULL,
  producto_id INT NOT NULL DEFAULT 0,
  producto_stk_id INT NOT NULL DEFAULT 0,
  servicio_id INT NOT NULL DEFAULT 0,
  orden_id INT NOT NULL DEFAULT 0,
  promocion_linea_id INT NOT NULL DEFAULT 0,
  deposito_id INT NOT NULL DEFAULT 0,
  orden_entrega_linea_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1,
  descripcion VARCHAR(255) NOT NULL DEFAULT '',
  cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  precio DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion DECIMAL(14,2) NOT NULL DEFAULT 0,
  iva DECIMAL(5,2) NOT NULL DEFAULT 0,
  suntuario DECIMAL(14,2) NOT NULL DEFAULT 0
);

CREATE TABLE tarea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL DEFAULT 0,
  comunicacion_linea_id INT NOT NULL DEFAULT 0,
  tarea_categoria_id INT NOT NULL DEFAULT 0,
  fecha_hora DATETIME NULL,
  fecha_hora_tarea DATETIME NULL,
  fecha_hora_fin DATETIME NULL,
  telefono_contacto VARCHAR(150) NOT NULL DEFAULT '',
  descripcion TEXT NULL,
  usuario_id_registro INT NOT NULL DEFAULT 0,
  usuario_id_responsable INT NOT NULL DEFAULT 0,
  estado VARCHAR(30) NOT NULL DEFAULT ''
);

-- Stock and branch: sectors, products' price components, stock counts, route sheets.
CREATE TABLE sector (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  sucursal_id INT NOT NULL
);

CREATE TABLE tipo_producto_calculo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  tipo VARCHAR(50) NOT NULL
);

CREATE TABLE producto_calculo (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  tipo_producto_calculo_id INT NOT NULL,
  empresa_id INT NOT NULL,
  moneda_id INT NOT NULL DEFAULT 1,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  KEY ix_producto_calculo_producto (producto_id, empresa_id)
);

CREATE TABLE producto_calculo_historico (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  tipo_producto_calculo_id INT NOT NULL,
  empresa_id INT NOT NULL,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  fechahora DATETIME NULL
);

CREATE TABLE producto_cantidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  deposito_id INT NOT NULL,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0
);

CREATE TABLE movimiento_cantidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  deposito_id INT NOT NULL,
  movimiento_estado_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NOT NULL
);

CREATE TABLE hoja_ruta (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL,
  fechahora DATETIME NOT NULL,
  despachada DATETIME NULL,
  liquidada DATETIME NULL
);

CREATE TABLE hoja_ruta_comprobante (
  id INT AUTO_INCREMENT PRIMARY KEY,
  hoja_ruta_id INT NOT NULL,
  remito_id INT NOT NULL
);

CREATE TABLE gasto (
  id INT AUTO_INCREMENT PRIMARY KEY
);

CREATE TABLE orden_produccion (
  id INT AUTO_INCREMENT PRIMARY KEY
);

CREATE TABLE pedido (
  id INT AUTO_INCREMENT PRIMARY KEY,
  fecha DATETIME NOT NULL,
  sucursal_origen_id INT NOT NULL DEFAULT 0,
  sucursal_destino_id INT NOT NULL DEFAULT 0,
  estado VARCHAR(30) NOT NULL DEFAULT ''
);

CREATE TABLE material (
  id INT AUTO_INCREMENT PRIMARY KEY,
  material VARCHAR(100) NOT NULL
);

CREATE TABLE material_utilidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  material_id INT NOT NULL,
  utilidad DECIMAL(8,2) NOT NULL DEFAULT 0
);

CREATE TABLE costo_material (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_stk_id INT NOT NULL,
  material_id INT NOT NULL,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0,
  costo DECIMAL(14,2) NOT NULL DEFAULT 0
);

CREATE TABLE propiedad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  rubro_id INT NOT NULL,
  nombre VARCHAR(100) NOT NULL,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  pertenece VARCHAR(30) NOT NULL DEFAULT 'PRODUCTO',
  codifica TINYINT(1) NOT NULL DEFAULT 0,
  orden INT NOT NULL DEFAULT 0
);

CREATE TABLE propiedad_valor (
  id INT AUTO_INCREMENT PRIMARY KEY,
  propiedad_id INT NOT NULL,
  nombre VARCHAR(100) NOT NULL,
  codigo VARCHAR(20) NOT NULL DEFAULT ''
);

CREATE TABLE propiedad_producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  propiedad_valor_id INT NOT NULL
);

CREATE TABLE propiedad_producto_stk (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_stk_id INT NOT NULL,
  propiedad_id INT NOT NULL DEFAULT 0,
  valor VARCHAR(100) NOT NULL DEFAULT '',
  fecha_hora DATETIME NULL
);

CREATE TABLE inventario_deposito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  deposito_id INT NOT NULL,
  usuario_id INT NOT NULL DEFAULT 0,
  fecha DATETIME NULL,
  registrado DECIMAL(14,2) NOT NULL DEFAULT 0
);

CREATE TABLE inventario_deposito_producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  inventario_deposito_id INT NOT NULL,
  producto_id INT NOT NULL,
  sistema DECIMAL(14,3) NOT NULL DEFAULT 0,
  fisico DECIMAL(14,3) NOT NULL DEFAULT 0
);

CREATE TABLE inventario_diferencia (
  id INT AUTO_INCREMENT PRIMARY KEY,
  inventario_deposito_producto_id INT NOT NULL,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0,
  motivo VARCHAR(255) NOT NULL DEFAULT ''
);

-- Promotions: a line discounts a product, a category (rubro) or, with neither, an invoice's total; for a client or for all (entidad_id 0).
CREATE TABLE promocion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(150) NOT NULL DEFAULT '',
  empresa_id INT NOT NULL DEFAULT 0,
  baja TINYINT(1) NOT NULL DEFAULT 0,
  fecha_inicio DATE NOT NULL,
  fecha_fin DATE NOT NULL
);

CREATE TABLE promocion_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  promocion_id INT NOT NULL,
  producto_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(20) NOT NULL DEFAULT '',
  descuento DECIMAL(14,2) NOT NULL DEFAULT 0,
  tope DECIMAL(14,2) NOT NULL DEFAULT 0,
  acumulativo TINYINT(1) NOT NULL DEFAULT 0,
  autorizar TINYINT(1) NOT NULL DEFAULT 0,
  orden INT NOT NULL DEFAULT 0,
  rubro_id INT NOT NULL DEFAULT 0,
  entidad_id INT NOT NULL DEFAULT 0
);

CREATE TABLE foto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  foto LONGBLOB,
  observacion VARCHAR(255) NOT NULL DEFAULT ''
);

CREATE TABLE log_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL
);

CREATE TABLE log (
  id INT AUTO_INCREMENT PRIMARY KEY,
  fechahora DATETIME NOT NULL,
  log_categoria_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  tabla VARCHAR(60) NOT NULL DEFAULT '',
  clave INT NOT NULL DEFAULT 0,
  log TEXT,
  adicionales TEXT NULL
);

CREATE TABLE cliente_sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL,
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  domicilio VARCHAR(200) NOT NULL DEFAULT '',
  localidad_id INT NOT NULL DEFAULT 0,
  zona_id INT NOT NULL DEFAULT 0,
  punto VARCHAR(100) NOT NULL DEFAULT '',
  baja TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE orden_entrega (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_orden VARCHAR(20) NOT NULL DEFAULT '',
  nro_factura VARCHAR(20) NOT NULL DEFAULT '',
  entidad_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  sucursal_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NULL,
  fecha_entrega DATETIME NULL,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  estado VARCHAR(30) NOT NULL DEFAULT '',
  cerrada TINYINT(1) NOT NULL DEFAULT 0,
  anulada DATETIME NULL
);

-- Clients and sales.
CREATE TABLE estado (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(50) NOT NULL);
CREATE TABLE relacion (id INT AUTO_INCREMENT PRIMARY KEY, entidad_id_Origen INT NOT NULL, entidad_id_Destino INT NOT NULL, relacion VARCHAR(50) NOT NULL DEFAULT '');
CREATE TABLE motivacion (id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, fuente_id INT NOT NULL DEFAULT 0, fecha_alta DATE NULL);
CREATE TABLE hobbie (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL, fecha_celebracion VARCHAR(30) NOT NULL DEFAULT '');
CREATE TABLE cliente_hobbie (id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, hobbie_id INT NOT NULL);
CREATE TABLE zona (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL);
CREATE TABLE cliente_intolerancias (id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, producto_id INT NOT NULL DEFAULT 0);
CREATE TABLE cliente_nutricional (
  cliente_nutricional_id INT PRIMARY KEY, peso DECIMAL(8,2) NOT NULL DEFAULT 0, estatura DECIMAL(8,2) NOT NULL DEFAULT 0,
  diagnostico_nutricional VARCHAR(255) NOT NULL DEFAULT '', diagnostico_medico VARCHAR(255) NOT NULL DEFAULT '', medico_tratante VARCHAR(150) NOT NULL DEFAULT '',
  observaciones TEXT NULL, experiencia_dietas TEXT NULL, ingesta_alimentos_actual TEXT NULL, tipo_dieta VARCHAR(150) NOT NULL DEFAULT '', alimentos_restringidos TEXT NULL);
CREATE TABLE dato_crediticio (
  id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, referenciascomerciales TEXT NULL, estado_propiedad VARCHAR(50) NOT NULL DEFAULT '',
  pago_propiedad VARCHAR(50) NOT NULL DEFAULT '', propietario VARCHAR(150) NOT NULL DEFAULT '', habita_desde DATE NULL,
  relacion_laboral VARCHAR(50) NOT NULL DEFAULT '', lugar_trabajo VARCHAR(150) NOT NULL DEFAULT '', fecha_ingreso DATE NULL, fecha_fin DATE NULL,
  jubilado_caja VARCHAR(100) NOT NULL DEFAULT '', nro_beneficiario VARCHAR(50) NOT NULL DEFAULT '', ingresos DECIMAL(14,2) NOT NULL DEFAULT 0,
  ingresos_demostrables DECIMAL(14,2) NOT NULL DEFAULT 0, otros_ingresos DECIMAL(14,2) NOT NULL DEFAULT 0, observaciones TEXT NULL,
  domicilio_propiedad VARCHAR(200) NOT NULL DEFAULT '');
-- A characteristic's tipo is its kind ("DIAGNOSTICO", "CLIENTE.<group>", "DOCUMENTO CLIENTE").
CREATE TABLE caracteristica (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL, tipo VARCHAR(100) NOT NULL DEFAULT '');
CREATE TABLE entidad_caracteristica (id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, caracteristica_id INT NOT NULL, valor VARCHAR(255) NOT NULL DEFAULT '');
-- The web shop's users (symfony sfGuard): password = SHA1(salt + password), salt = MD5(random + username).
CREATE TABLE sf_guard_user (
  id INT AUTO_INCREMENT PRIMARY KEY, cliente_id INT NOT NULL DEFAULT 0, username VARCHAR(128) NOT NULL, algorithm VARCHAR(128) NOT NULL DEFAULT 'sha1',
  salt VARCHAR(128) NOT NULL DEFAULT '', password VARCHAR(128) NOT NULL DEFAULT '', is_active TINYINT(1) NOT NULL DEFAULT 1,
  created_at DATETIME NULL, updated_at DATETIME NULL, UNIQUE KEY uq_sf_guard_user (username));
CREATE TABLE comunicacion_cat (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL, tipo VARCHAR(50) NOT NULL DEFAULT '');
CREATE TABLE comunicacion_estado (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(50) NOT NULL, baja TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE motivo (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL, padre_id INT NOT NULL DEFAULT 0, tipo VARCHAR(50) NOT NULL DEFAULT '');
CREATE TABLE comunicacion (
  id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL DEFAULT 0, comunicacion_cat_id INT NOT NULL DEFAULT 0, comunicacion_estado_id INT NOT NULL DEFAULT 0, fecha_hora DATETIME NULL);
CREATE TABLE comunicacion_linea (
  id INT AUTO_INCREMENT PRIMARY KEY, comunicacion_id INT NOT NULL DEFAULT 0, entidad_id INT NOT NULL DEFAULT 0, usuario_id INT NOT NULL DEFAULT 0,
  motivo_id INT NOT NULL DEFAULT 0, fechahora DATETIME NULL, observaciones TEXT NULL, valoracion VARCHAR(30) NOT NULL DEFAULT '', respuesta_id INT NOT NULL DEFAULT 0);
CREATE TABLE tarea_categoria (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL);
CREATE TABLE tarea_tarea_finalizacion (id INT AUTO_INCREMENT PRIMARY KEY, tarea_id INT NOT NULL, tarea_finalizacion_id INT NOT NULL DEFAULT 0, observacion TEXT NULL);
CREATE TABLE planes_financiacion (id INT AUTO_INCREMENT PRIMARY KEY, empresa_id INT NOT NULL, nombre VARCHAR(100) NOT NULL DEFAULT '', cuota INT NOT NULL, interes DECIMAL(8,2) NOT NULL DEFAULT 0);
CREATE TABLE marketing (id INT AUTO_INCREMENT PRIMARY KEY, fecha DATE NULL, descripcion VARCHAR(255) NOT NULL DEFAULT '');
CREATE TABLE fiscal_lote (id INT AUTO_INCREMENT PRIMARY KEY, usuario_id INT NOT NULL DEFAULT 0, fechahora DATETIME NULL, cerrado TINYINT(1) NOT NULL DEFAULT 0);

-- A sales document's taxes and returns.
CREATE TABLE factura_impuesto (
  id INT AUTO_INCREMENT PRIMARY KEY, factura_id INT NOT NULL, descripcion VARCHAR(100) NOT NULL DEFAULT '', alicuota DECIMAL(5,2) NOT NULL DEFAULT 0,
  base_imponible DECIMAL(14,2) NOT NULL DEFAULT 0, importe DECIMAL(14,2) NOT NULL DEFAULT 0);
CREATE TABLE cred_deb (id INT AUTO_INCREMENT PRIMARY KEY, factura_linea_id INT NOT NULL, cred_deb_linea_id INT NOT NULL, observaciones TEXT NULL);

-- Payments' card and cheque data.
CREATE TABLE pago_tarjeta (
  id INT AUTO_INCREMENT PRIMARY KEY, pago_id INT NOT NULL, cupon INT NOT NULL DEFAULT 0, lote VARCHAR(30) NOT NULL DEFAULT '', lote_id INT NOT NULL DEFAULT 0,
  cuotas INT NOT NULL DEFAULT 1, conciliado TINYINT(1) NOT NULL DEFAULT 0, controlado TINYINT(1) NOT NULL DEFAULT 0, fecha DATE NULL, vencimiento DATE NULL,
  porcentaje_comercio DECIMAL(8,2) NOT NULL DEFAULT 0, porcentaje_banco DECIMAL(8,2) NOT NULL DEFAULT 0, porcentaje_tarjeta DECIMAL(8,2) NOT NULL DEFAULT 0,
  tope_cliente DECIMAL(14,2) NOT NULL DEFAULT 0, tarjeta_cobro_id INT NOT NULL DEFAULT 0, tarjeta_banco_id INT NOT NULL DEFAULT 0, tarjeta_promocion_id INT NOT NULL DEFAULT 0,
  KEY ix_pago_tarjeta_cupon (lote_id, cupon));
CREATE TABLE cheque (
  id INT AUTO_INCREMENT PRIMARY KEY, pago_id INT NOT NULL DEFAULT 0, banco VARCHAR(100) NOT NULL DEFAULT '', nro_cheque VARCHAR(30) NOT NULL DEFAULT '',
  fecha_emision DATE NULL, vencimiento DATE NULL, importe DECIMAL(14,2) NOT NULL DEFAULT 0, pertenece VARCHAR(150) NOT NULL DEFAULT '');
CREATE TABLE cheque_movimiento (id INT AUTO_INCREMENT PRIMARY KEY, cheque_id INT NOT NULL, pago_id INT NOT NULL DEFAULT 0, pago_prov_id INT NOT NULL DEFAULT 0);

-- A prefactura's planned deliveries, payments and their detail, taxes.
CREATE TABLE preorden_entrega_linea (
  id INT AUTO_INCREMENT PRIMARY KEY, prefactura_linea_id INT NOT NULL, producto_id INT NOT NULL DEFAULT 0, deposito_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1, cod_bar VARCHAR(50) NOT NULL DEFAULT '', descripcion VARCHAR(255) NOT NULL DEFAULT '', tipo_entrega VARCHAR(50) NOT NULL DEFAULT '');
CREATE TABLE prefactura_pago (
  id INT AUTO_INCREMENT PRIMARY KEY, prefactura_id INT NOT NULL, forma_pago_id INT NOT NULL, importe DECIMAL(14,2) NOT NULL DEFAULT 0, anulado TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE prepago_tarjeta LIKE pago_tarjeta;
CREATE TABLE precheque (
  id INT AUTO_INCREMENT PRIMARY KEY, pago_id INT NOT NULL DEFAULT 0, banco VARCHAR(100) NOT NULL DEFAULT '', nro_cheque VARCHAR(30) NOT NULL DEFAULT '',
  fecha_emision DATE NULL, vencimiento DATE NULL, importe DECIMAL(14,2) NOT NULL DEFAULT 0, pertenece VARCHAR(150) NOT NULL DEFAULT '', pago_prov_id INT NOT NULL DEFAULT 0);
CREATE TABLE prepago_ctacte (id INT AUTO_INCREMENT PRIMARY KEY, pago_id INT NOT NULL, cuotas INT NOT NULL DEFAULT 1, interes DECIMAL(8,2) NOT NULL DEFAULT 0, vencimiento DATE NULL);
CREATE TABLE prefactura_impuesto (
  id INT AUTO_INCREMENT PRIMARY KEY, prefactura_id INT NOT NULL, descripcion VARCHAR(100) NOT NULL DEFAULT '', alicuota DECIMAL(5,2) NOT NULL DEFAULT 0,
  base_imponible DECIMAL(14,2) NOT NULL DEFAULT 0, importe DECIMAL(14,2) NOT NULL DEFAULT 0);

-- Repair orders, receipts, delivery-order lines, card batches.
CREATE TABLE orden (id INT AUTO_INCREMENT PRIMARY KEY, nro_orden VARCHAR(20) NOT NULL DEFAULT '', entidad_id INT NOT NULL, recibo_id INT NOT NULL DEFAULT 0, fecha DATE NULL, facturada TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE orden_linea (id INT AUTO_INCREMENT PRIMARY KEY, orden_id INT NOT NULL, comunicacion_linea_id INT NOT NULL DEFAULT 0, descripcion VARCHAR(255) NOT NULL DEFAULT '', precio DECIMAL(14,2) NOT NULL DEFAULT 0);
CREATE TABLE recibo (
  id INT AUTO_INCREMENT PRIMARY KEY, nro_recibo VARCHAR(20) NOT NULL DEFAULT '', fechahora DATETIME NULL, sucursal_id INT NOT NULL DEFAULT 0, usuario_id INT NOT NULL DEFAULT 0,
  cliente_id INT NOT NULL DEFAULT 0, pto_vta_id INT NOT NULL DEFAULT 0, proceso_id INT NOT NULL DEFAULT 0, tipo VARCHAR(5) NOT NULL DEFAULT 'X',
  tipo_recibo VARCHAR(30) NOT NULL DEFAULT '', conciliado TINYINT(1) NOT NULL DEFAULT 0, anulado TINYINT(1) NOT NULL DEFAULT 0, observaciones TEXT NULL);
CREATE TABLE recibo_linea (
  id INT AUTO_INCREMENT PRIMARY KEY, recibo_id INT NOT NULL, libro_diario_id INT NOT NULL DEFAULT 0, entidad_id INT NOT NULL DEFAULT 0, cuenta_id INT NOT NULL DEFAULT 0,
  comprobante VARCHAR(30) NOT NULL DEFAULT '', cuota INT NOT NULL DEFAULT 0, importe DECIMAL(14,2) NOT NULL DEFAULT 0);
CREATE TABLE orden_entrega_linea (
  id INT AUTO_INCREMENT PRIMARY KEY, orden_entrega_id INT NOT NULL, factura_linea_id INT NOT NULL DEFAULT 0, producto_id INT NOT NULL DEFAULT 0, deposito_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1, cod_bar VARCHAR(50) NOT NULL DEFAULT '', descripcion VARCHAR(255) NOT NULL DEFAULT '', tipo_entrega VARCHAR(50) NOT NULL DEFAULT '',
  fecha_entrega DATETIME NULL, anulada DATETIME NULL);
CREATE TABLE orden_entrega_retiro_linea (id INT AUTO_INCREMENT PRIMARY KEY, orden_entrega_linea_id INT NOT NULL, cantidad DECIMAL(14,3) NOT NULL DEFAULT 0, fechahora DATETIME NULL, anulada DATETIME NULL);
CREATE TABLE lote (id INT AUTO_INCREMENT PRIMARY KEY, nro_lote VARCHAR(30) NOT NULL DEFAULT '', forma_pago_id INT NOT NULL DEFAULT 0, fecha DATE NULL, cerrado TINYINT(1) NOT NULL DEFAULT 0);

-- Members and sales screens (FrmAsociado, FrmFacturaCliente, FrmPrefacturaCliente).
-- Countries over the provinces; a member's profession, occupation and what brought them.
CREATE TABLE pais (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL);
CREATE TABLE profesion (id INT AUTO_INCREMENT PRIMARY KEY, profesion VARCHAR(100) NOT NULL);
CREATE TABLE ocupacion (id INT AUTO_INCREMENT PRIMARY KEY, ocupacion VARCHAR(100) NOT NULL);
CREATE TABLE fuente (id INT AUTO_INCREMENT PRIMARY KEY, tipo VARCHAR(50) NOT NULL DEFAULT '', nombre VARCHAR(100) NOT NULL);
CREATE TABLE usuario_autorizado (id INT AUTO_INCREMENT PRIMARY KEY, usuario_id INT NOT NULL, autorizado_id INT NOT NULL, permiso VARCHAR(100) NOT NULL DEFAULT '', fechahora DATETIME NULL);
-- The branches where a payment method is taken.
CREATE TABLE forma_pago_sucursal (id INT AUTO_INCREMENT PRIMARY KEY, forma_pago_id INT NOT NULL, sucursal_id INT NOT NULL);
CREATE TABLE tipo_factura (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(30) NOT NULL);
-- Withholdings and payments credited to an account (QR, PAGOTIC).
CREATE TABLE retencion (id INT AUTO_INCREMENT PRIMARY KEY, nombre VARCHAR(100) NOT NULL);
CREATE TABLE pago_retencion (id INT AUTO_INCREMENT PRIMARY KEY, pago_id INT NOT NULL, retencion_id INT NOT NULL, nro_retencion VARCHAR(30) NOT NULL DEFAULT '', importe_neto DECIMAL(14,2) NOT NULL DEFAULT 0);
CREATE TABLE pago_cuenta (id INT AUTO_INCREMENT PRIMARY KEY, pago_id INT NOT NULL, fechahora DATETIME NULL, nro_referencia VARCHAR(60) NOT NULL DEFAULT '');
-- Combos (a product made of others) and quotes.
CREATE TABLE combo (id INT AUTO_INCREMENT PRIMARY KEY, producto_id INT NOT NULL, descripcion VARCHAR(200) NOT NULL DEFAULT '');
CREATE TABLE combo_linea (id INT AUTO_INCREMENT PRIMARY KEY, combo_id INT NOT NULL, producto_id INT NOT NULL, cantidad DECIMAL(14,2) NOT NULL DEFAULT 1);
CREATE TABLE presupuesto (id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, sucursal_id INT NOT NULL DEFAULT 0, usuario_id INT NOT NULL DEFAULT 0, fecha DATE NULL, observaciones TEXT NULL);
CREATE TABLE presupuesto_linea (id INT AUTO_INCREMENT PRIMARY KEY, presupuesto_id INT NOT NULL, producto_id INT NOT NULL DEFAULT 0, descripcion VARCHAR(200) NOT NULL DEFAULT '',
  cantidad DECIMAL(14,2) NOT NULL DEFAULT 1, precio DECIMAL(14,2) NOT NULL DEFAULT 0, descuento DECIMAL(8,2) NOT NULL DEFAULT 0);

-- The client hub (FrmGestionCliente).
-- A client's contract for a service (a platform's subscription), in force from fecha_inicio to fecha_fin.
CREATE TABLE contrato (
  id INT AUTO_INCREMENT PRIMARY KEY, entidad_id INT NOT NULL, servicio_id INT NOT NULL DEFAULT 0, descripcion VARCHAR(200) NOT NULL DEFAULT '',
  fecha_inicio DATE NOT NULL, fecha_fin DATE NULL, importe DECIMAL(14,2) NOT NULL DEFAULT 0, baja TINYINT(1) NOT NULL DEFAULT 0);
