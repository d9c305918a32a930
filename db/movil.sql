-- The mobile app's database (a second database on the same server, `<db>_movil`, made by
-- db/ensure.sh): the clients and the sales with a balance that FrmExportarDatosMovil exports.

CREATE TABLE cliente (
  id INT PRIMARY KEY,
  categoria VARCHAR(100) NOT NULL DEFAULT '',
  categoria_id INT NOT NULL DEFAULT 0,
  domicilio VARCHAR(200) NOT NULL DEFAULT '',
  localidad VARCHAR(100) NOT NULL DEFAULT '',
  provincia VARCHAR(100) NOT NULL DEFAULT '',
  nro_documento VARCHAR(20) NOT NULL DEFAULT '',
  cuil VARCHAR(20) NOT NULL DEFAULT '',
  nombre VARCHAR(100) NOT NULL DEFAULT '',
  apellido VARCHAR(100) NOT NULL DEFAULT '',
  telefono VARCHAR(50) NOT NULL DEFAULT '',
  actualizacion DATETIME
);

-- cuota: the instalments paid; importe: one instalment; ultcuota: the last payment;
-- ultliq: the bank's last settlement, rpta_banco its answer.
CREATE TABLE venta (
  id INT AUTO_INCREMENT PRIMARY KEY,
  factura_id INT NOT NULL UNIQUE,
  cliente_id INT NOT NULL,
  fecha DATE,
  nro_factura VARCHAR(20) NOT NULL DEFAULT '',
  estado VARCHAR(20) NOT NULL DEFAULT '',
  forma_pago VARCHAR(100) NOT NULL DEFAULT '',
  cuota INT NOT NULL DEFAULT 0,
  cuotas INT NOT NULL DEFAULT 0,
  importe DECIMAL(14,2) NOT NULL DEFAULT 0,
  ultcuota DATE,
  ultliq DATE,
  vendedor VARCHAR(200) NOT NULL DEFAULT '',
  rpta_banco VARCHAR(255) NOT NULL DEFAULT '',
  actualizacion DATETIME
);
