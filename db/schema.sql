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
  condicion_iva VARCHAR(50)
);

CREATE TABLE sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  nro INT NOT NULL DEFAULT 1,
  entidad_id INT,
  empresa_id INT NOT NULL
);

CREATE TABLE usuario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT,
  usuario VARCHAR(50) NOT NULL,
  nombre VARCHAR(100),
  apellido VARCHAR(100),
  activo TINYINT(1) NOT NULL DEFAULT 1,
  superusuario TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL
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
  KEY ix_entidad_doc (nro_documento),
  KEY ix_entidad_cuil (cuil)
);

CREATE TABLE cliente (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL UNIQUE
);

-- A client category: its name (categoria) and the code that an agreement knows it by
-- (descripcion). A client's id is its entity's id (cliente_id = entidad.id).
CREATE TABLE cliente_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  categoria VARCHAR(100) NOT NULL,
  descripcion VARCHAR(100) NOT NULL DEFAULT ''
);

CREATE TABLE cliente_cliente_cat (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL,
  cliente_categoria_id INT NOT NULL
);

CREATE TABLE provincia (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL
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
  tipo VARCHAR(20) NOT NULL DEFAULT ''
);

CREATE TABLE mail (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL,
  mail VARCHAR(150) NOT NULL
);

CREATE TABLE moneda (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(50) NOT NULL,
  simbolo VARCHAR(5) NOT NULL
);

-- An account's id is its code; madre_id groups the child accounts; cta_cte is the current
-- account that holds its instalments (its own id, for a current account).
CREATE TABLE cuenta (
  id INT PRIMARY KEY,
  codigo VARCHAR(20) NOT NULL,
  descripcion VARCHAR(150) NOT NULL,
  madre_id INT NOT NULL DEFAULT 0,
  cta_cte INT NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1
);

CREATE TABLE forma_pago (
  id INT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  tipo VARCHAR(30) NOT NULL DEFAULT '',
  cuenta_id INT NOT NULL DEFAULT 0,
  moneda_id INT NOT NULL DEFAULT 1,
  proceso_subgrupo_id INT NOT NULL DEFAULT 0,
  adicionales TEXT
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
  KEY ix_factura_nro (nro_factura)
);

CREATE TABLE pago (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_id INT NOT NULL,
  forma_pago_id INT NOT NULL,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0
);

-- A payment on an agreement's current account: the sale's process and the payment medium's
-- number (the card number, on a card agreement).
CREATE TABLE pago_ctacte (
  id INT AUTO_INCREMENT PRIMARY KEY,
  pago_id INT NOT NULL,
  proceso_id INT NOT NULL DEFAULT 0,
  comprobante VARCHAR(30) NOT NULL DEFAULT ''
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
  comprobante VARCHAR(30) NOT NULL DEFAULT '',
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

-- Issue 11: stock and branch (depots and sectors, products and their price components, stock
-- units and their movements, remitos, stock counts). A stock unit is in the depot of its last
-- movement (by fechahora, id) when that movement is an INGRESO. The tables that other areas
-- make too are made where missing and given the columns they lack.
CREATE TABLE sector (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  sucursal_id INT NOT NULL
);

CREATE TABLE IF NOT EXISTS deposito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  descripcion VARCHAR(150) NOT NULL DEFAULT '',
  sucursal_id INT NOT NULL,
  sector_id INT NOT NULL DEFAULT 0,
  nro_deposito INT NOT NULL DEFAULT 0,
  tipo VARCHAR(30) NOT NULL DEFAULT ''
);
ALTER TABLE deposito
  ADD COLUMN IF NOT EXISTS nombre VARCHAR(100) NOT NULL,
  ADD COLUMN IF NOT EXISTS descripcion VARCHAR(150) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS sucursal_id INT NOT NULL,
  ADD COLUMN IF NOT EXISTS sector_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS nro_deposito INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS tipo VARCHAR(30) NOT NULL DEFAULT '';

CREATE TABLE IF NOT EXISTS marca (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(100) NOT NULL
);
ALTER TABLE marca
  ADD COLUMN IF NOT EXISTS descripcion VARCHAR(100) NOT NULL;

CREATE TABLE IF NOT EXISTS rubro (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(100) NOT NULL,
  rubro_padre_id INT NOT NULL DEFAULT 0
);
ALTER TABLE rubro
  ADD COLUMN IF NOT EXISTS descripcion VARCHAR(100) NOT NULL,
  ADD COLUMN IF NOT EXISTS rubro_padre_id INT NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS producto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(200) NOT NULL,
  cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  cod_bar_proveedor VARCHAR(50) NOT NULL DEFAULT '',
  marca_id INT NOT NULL DEFAULT 0,
  rubro_id INT NOT NULL DEFAULT 0,
  detalles VARCHAR(255) NOT NULL DEFAULT '',
  stockminimo INT NOT NULL DEFAULT 0,
  garantia VARCHAR(50) NOT NULL DEFAULT '',
  baja DATETIME NULL,
  padre_producto_id INT NOT NULL DEFAULT 0,
  KEY ix_producto_cod_bar (cod_bar),
  KEY ix_producto_cod_bar_proveedor (cod_bar_proveedor)
);
ALTER TABLE producto
  ADD COLUMN IF NOT EXISTS descripcion VARCHAR(200) NOT NULL,
  ADD COLUMN IF NOT EXISTS cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS cod_bar_proveedor VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS marca_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS rubro_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS detalles VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS stockminimo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS garantia VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS baja DATETIME NULL,
  ADD COLUMN IF NOT EXISTS padre_producto_id INT NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS producto_stk (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  cod_bar_proveedor VARCHAR(50) NOT NULL DEFAULT '',
  marca VARCHAR(100) NOT NULL DEFAULT '',
  rubro_id INT NOT NULL DEFAULT 0,
  detalles VARCHAR(255) NOT NULL DEFAULT '',
  stockminimo INT NOT NULL DEFAULT 0,
  garantia VARCHAR(50) NOT NULL DEFAULT '',
  precio DECIMAL(14,2) NOT NULL DEFAULT 0,
  costo DECIMAL(14,2) NOT NULL DEFAULT 0,
  utilidad DECIMAL(8,2) NOT NULL DEFAULT 0,
  proveedor_id INT NOT NULL DEFAULT 0,
  KEY ix_producto_stk_producto (producto_id)
);
ALTER TABLE producto_stk
  ADD COLUMN IF NOT EXISTS producto_id INT NOT NULL,
  ADD COLUMN IF NOT EXISTS descripcion VARCHAR(200) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS cod_bar_proveedor VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS marca VARCHAR(100) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS rubro_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS detalles VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS stockminimo INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS garantia VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS precio DECIMAL(14,2) NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS costo DECIMAL(14,2) NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS utilidad DECIMAL(8,2) NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS proveedor_id INT NOT NULL DEFAULT 0;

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

CREATE TABLE IF NOT EXISTS movimiento_estado (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  tipo VARCHAR(20) NOT NULL DEFAULT ''
);
ALTER TABLE movimiento_estado
  ADD COLUMN IF NOT EXISTS nombre VARCHAR(100) NOT NULL,
  ADD COLUMN IF NOT EXISTS tipo VARCHAR(20) NOT NULL DEFAULT '';

CREATE TABLE IF NOT EXISTS movimiento (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_stk_id INT NOT NULL,
  deposito_id INT NOT NULL,
  movimiento_estado_id INT NOT NULL DEFAULT 0,
  estado VARCHAR(20) NOT NULL DEFAULT '',
  usuario_id INT NOT NULL DEFAULT 0,
  remito_id INT NOT NULL DEFAULT 0,
  factura_id INT NOT NULL DEFAULT 0,
  prefactura_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NOT NULL,
  propio TINYINT(1) NOT NULL DEFAULT 1,
  KEY ix_movimiento_unidad (producto_stk_id, fechahora),
  KEY ix_movimiento_remito (remito_id)
);
ALTER TABLE movimiento
  ADD COLUMN IF NOT EXISTS producto_stk_id INT NOT NULL,
  ADD COLUMN IF NOT EXISTS deposito_id INT NOT NULL,
  ADD COLUMN IF NOT EXISTS movimiento_estado_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS estado VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS usuario_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS remito_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS factura_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS prefactura_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS fechahora DATETIME NOT NULL,
  ADD COLUMN IF NOT EXISTS propio TINYINT(1) NOT NULL DEFAULT 1;

CREATE TABLE movimiento_cantidad (
  id INT AUTO_INCREMENT PRIMARY KEY,
  producto_id INT NOT NULL,
  deposito_id INT NOT NULL,
  movimiento_estado_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  fechahora DATETIME NOT NULL
);

CREATE TABLE IF NOT EXISTS remito (
  id INT AUTO_INCREMENT PRIMARY KEY,
  num_remito VARCHAR(20) NOT NULL DEFAULT '',
  fechahora DATETIME NOT NULL,
  entregado DATETIME NULL,
  anulado TINYINT(1) NOT NULL DEFAULT 0,
  observaciones VARCHAR(255) NOT NULL DEFAULT '',
  sucursal_origen_id INT NOT NULL DEFAULT 0,
  sucursal_destino_id INT NOT NULL DEFAULT 0,
  entidad_origen_id INT NOT NULL DEFAULT 0,
  entidad_destino_id INT NOT NULL DEFAULT 0,
  cliente_sucursal_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0
);
ALTER TABLE remito
  ADD COLUMN IF NOT EXISTS num_remito VARCHAR(20) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS fechahora DATETIME NOT NULL,
  ADD COLUMN IF NOT EXISTS entregado DATETIME NULL,
  ADD COLUMN IF NOT EXISTS anulado TINYINT(1) NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS observaciones VARCHAR(255) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS sucursal_origen_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS sucursal_destino_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS entidad_origen_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS entidad_destino_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS cliente_sucursal_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS usuario_id INT NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS remito_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  remito_id INT NOT NULL,
  producto_id INT NOT NULL DEFAULT 0,
  producto_stk_id INT NOT NULL DEFAULT 0,
  deposito_origen_id INT NOT NULL DEFAULT 0,
  deposito_destino_id INT NOT NULL DEFAULT 0,
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  KEY ix_remito_linea_remito (remito_id)
);
ALTER TABLE remito_linea
  ADD COLUMN IF NOT EXISTS remito_id INT NOT NULL,
  ADD COLUMN IF NOT EXISTS producto_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS producto_stk_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS deposito_origen_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS deposito_destino_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS cantidad DECIMAL(14,3) NOT NULL DEFAULT 1,
  ADD COLUMN IF NOT EXISTS descripcion VARCHAR(200) NOT NULL DEFAULT '';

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

CREATE TABLE IF NOT EXISTS gasto (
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

-- Tables of other areas that these screens read (made here where missing).
CREATE TABLE IF NOT EXISTS factura_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_id INT NOT NULL,
  producto_stk_id INT NOT NULL DEFAULT 0,
  servicio_id INT NOT NULL DEFAULT 0,
  gasto_tipo_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  cantidad DECIMAL(14,3) NOT NULL DEFAULT 1,
  precio DECIMAL(14,2) NOT NULL DEFAULT 0,
  bonificacion DECIMAL(14,2) NOT NULL DEFAULT 0
);
ALTER TABLE factura_linea ADD COLUMN IF NOT EXISTS deposito_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS promocion_linea_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS combo_id INT NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS cod_bar VARCHAR(50) NOT NULL DEFAULT '',
  ADD COLUMN IF NOT EXISTS iva DECIMAL(8,2) NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS promocion (
  id INT AUTO_INCREMENT PRIMARY KEY,
  descripcion VARCHAR(150) NOT NULL DEFAULT '',
  empresa_id INT NOT NULL DEFAULT 0,
  baja TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS promocion_linea (
  id INT AUTO_INCREMENT PRIMARY KEY,
  promocion_id INT NOT NULL,
  producto_id INT NOT NULL DEFAULT 0,
  descripcion VARCHAR(200) NOT NULL DEFAULT '',
  tipo VARCHAR(20) NOT NULL DEFAULT '',
  descuento DECIMAL(14,2) NOT NULL DEFAULT 0,
  tope DECIMAL(14,2) NOT NULL DEFAULT 0,
  acumulativo TINYINT(1) NOT NULL DEFAULT 0,
  autorizar TINYINT(1) NOT NULL DEFAULT 0,
  orden INT NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS foto (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL DEFAULT 0,
  producto_id INT NOT NULL DEFAULT 0,
  foto LONGBLOB,
  observacion VARCHAR(255) NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS log_categoria (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS log (
  id INT AUTO_INCREMENT PRIMARY KEY,
  fechahora DATETIME NOT NULL,
  log_categoria_id INT NOT NULL DEFAULT 0,
  usuario_id INT NOT NULL DEFAULT 0,
  tabla VARCHAR(60) NOT NULL DEFAULT '',
  clave INT NOT NULL DEFAULT 0,
  log TEXT
);

CREATE TABLE IF NOT EXISTS cliente_sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  cliente_id INT NOT NULL,
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  domicilio VARCHAR(200) NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS orden_entrega (
  id INT AUTO_INCREMENT PRIMARY KEY
);

CREATE TABLE IF NOT EXISTS proveedor (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT NOT NULL,
  razon_social VARCHAR(150) NOT NULL DEFAULT '',
  legajo VARCHAR(30) NOT NULL DEFAULT '',
  codigo VARCHAR(30) NOT NULL DEFAULT '',
  KEY ix_proveedor_entidad (entidad_id)
);

CREATE TABLE IF NOT EXISTS orden_compra (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nro_orden VARCHAR(20) NOT NULL,
  proveedor_id INT NOT NULL,
  fecha DATE NOT NULL,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  autorizada TINYINT(1) NOT NULL DEFAULT 0,
  observacion VARCHAR(255) NOT NULL DEFAULT ''
);
