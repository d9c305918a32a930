-- The rows that the program needs to start: a company, a branch, the session user
-- (My.Settings UsuarioId = 1, SucursalId = 1) and its role with the permissions that the
-- jobs ask for. Each screen's permission is named as its class.

INSERT INTO empresa (id, razonsocial, cuit, marca, condicion_iva) VALUES
  (1, 'MUTUAL EJEMPLO', '30712345671', 'EJEMPLO', 'EXENTO');

INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (1, 'MUTUAL EJEMPLO', 'CASA CENTRAL', '', '30712345671');

INSERT INTO sucursal (id, nombre, nro, entidad_id, empresa_id) VALUES
  (1, 'CASA CENTRAL', 1, 1, 1);

INSERT INTO usuario (id, entidad_id, usuario, nombre, apellido, activo, superusuario) VALUES
  (1, 1, 'admin', 'Ana', 'Administradora', 1, 0);

INSERT INTO rol (id, nombre) VALUES (1, 'ADMINISTRACION');
INSERT INTO usuario_rol (usuario_id, rol_id) VALUES (1, 1);

INSERT INTO permiso (nombre, descripcion, grupo) VALUES
  ('ANULAR PREFACTURA', '', 'PERMISOS'),
  ('ANULAR_RECIBO', '', 'PERMISOS'),
  ('ANULAR_REMITO', '', 'PERMISOS'),
  ('BLOQUEAR CLIENTE', '', 'PERMISOS'),
  ('CAMBIAR ID PRODUCTO EN FACTURA', '', 'PERMISOS'),
  ('CARGAR_CUENTA_BANCARIA', '', 'PERMISOS'),
  ('ELIMINAR FACTURA', '', 'PERMISOS'),
  ('ELIMINAR_RECIBO', '', 'PERMISOS'),
  ('ELIMINAR_REMITO', '', 'PERMISOS'),
  ('GUARDAR TELEFONOS REPETIDOS', '', 'PERMISOS'),
  ('Imprimir Facturas Preimpresas', '', 'PERMISOS'),
  ('MODIFICAR CATEGORIA CLIENTE', '', 'PERMISOS'),
  ('MODIFICAR CUOTAS CLIENTE', '', 'PERMISOS'),
  ('MODIFICAR FECHA FACTURA VENTA', '', 'PERMISOS'),
  ('MODIFICAR NRO FACTURA VENTA', '', 'PERMISOS'),
  ('MODIFICAR OBSERVACIÓN FACTURA VENTA', '', 'PERMISOS'),
  ('MODIFICAR PAGOS FACTURA VENTA', '', 'PERMISOS'),
  ('MODIFICAR TIPO FACTURA VENTA', '', 'PERMISOS'),
  ('MODIFICAR TITULARIDAD CLIENTE', '', 'PERMISOS'),
  ('MODIFICAR_CLIENTE_CARACTERISTICA', '', 'PERMISOS'),
  ('MODIFICAR_CONVENIO', '', 'PERMISOS'),
  ('MODIFICAR_LEGAJO', '', 'PERMISOS'),
  ('MODIFICAR_NROTARJETA', '', 'PERMISOS'),
  ('MODIFICAR_PRECIO_FACTURA', '', 'PERMISOS'),
  ('REVERTIR CUOTA DEBITADA', '', 'PERMISOS'),
  ('UNIFICAR CONVENIO', '', 'PERMISOS'),
  ('FrmConvenio', '', 'FORMULARIOS'),
  ('FrmRendiciones', '', 'FORMULARIOS'),
  ('FrmDevengamientos', '', 'FORMULARIOS'),
  ('FrmPagosCtaDigital', '', 'FORMULARIOS'),
  ('FrmGestionCliente', '', 'FORMULARIOS'),
  ('FrmGestionSucursal', '', 'FORMULARIOS'),
  ('FrmReposicion', '', 'FORMULARIOS'),
  ('FrmInventarioDeposito', '', 'FORMULARIOS'),
  ('FrmImportarPreciosExcel', '', 'FORMULARIOS'),
  ('FrmPagoComisiones', '', 'FORMULARIOS'),
  ('FrmNotificaciones', '', 'FORMULARIOS'),
  ('FrmExportarDatosMovil', '', 'FORMULARIOS'),
  ('FrmReportes', '', 'FORMULARIOS'),
  ('DlgProveedor', '', 'FORMULARIOS'),
  ('DlgVendedor', '', 'FORMULARIOS'),
  ('FrmArmadoArchivoLotes', '', 'FORMULARIOS'),
  ('FrmUnificarConvenios', '', 'FORMULARIOS'),
  ('DlgEntidad', '', 'FORMULARIOS'),
  ('DlgFuente', '', 'FORMULARIOS'),
  ('DlgProducto', '', 'FORMULARIOS'),
  ('DlgProductoStkDeposito', '', 'FORMULARIOS'),
  ('DlgProductoStkDetalle', '', 'FORMULARIOS'),
  ('DlgPromocion', '', 'FORMULARIOS'),
  ('FrmAsociado', '', 'FORMULARIOS'),
  ('FrmFacturaCliente', '', 'FORMULARIOS'),
  ('FrmPrefacturaCliente', '', 'FORMULARIOS'),
  ('FrmFacturaExistencia', '', 'FORMULARIOS'),
  ('FrmGestionProveedor', '', 'FORMULARIOS'),
  ('FrmIngresar', '', 'FORMULARIOS'),
  ('FrmNotaCD', '', 'FORMULARIOS'),
  ('FrmPago', '', 'FORMULARIOS'),
  ('FrmServicios', '', 'FORMULARIOS'),
  ('FrmCobranzas', '', 'FORMULARIOS'),
  ('FrmProcesoEcom', '', 'FORMULARIOS');

INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, id FROM permiso;

INSERT INTO moneda (id, nombre, simbolo) VALUES (1, 'PESOS', '$');

-- The chart of accounts: an account's id is its code. The agreements' current accounts hang
-- from 11410000; the 112... accounts are the banks where the settlements are credited.
INSERT INTO cuenta (id, codigo, descripcion, madre_id, cta_cte) VALUES
  (11410000, '11410000', 'CUENTAS CORRIENTES CONVENIOS', 0, 0),
  (11410001, '11410001', 'CONVENIO BCO CORRIENTES DEBITO AUTOMATICO', 11410000, 11410001),
  (11410002, '11410002', 'CONVENIO BCO CORRIENTES DEBITO DIRECTO', 11410000, 11410002),
  (11410003, '11410003', 'CONVENIO NUEVO BANCO DEL CHACO', 11410000, 11410003),
  (11410014, '11410014', 'CONVENIO SRL CHACO', 11410000, 11410014),
  (11410015, '11410015', 'CONVENIO BCO NACION DEBITO DIRECTO', 11410000, 11410015),
  (11410016, '11410016', 'CONVENIO BCO NACION DEBITO INTELIGENTE', 11410000, 11410016),
  (11410020, '11410020', 'CONVENIO BCO PATAGONIA', 11410000, 11410020),
  (11410025, '11410025', 'CONVENIO BCO RIO DEBITO DIRECTO', 11410000, 11410025),
  (11410028, '11410028', 'CONVENIO BCO MACRO', 11410000, 11410028),
  (11410029, '11410029', 'CONVENIO NARANJA DEBITO', 11410000, 11410029),
  (11410033, '11410033', 'CONVENIO BCO GALICIA', 11410000, 11410033),
  (11410034, '11410034', 'CONVENIO COMAFI', 11410000, 11410034),
  (11410035, '11410035', 'CONVENIO COMAFI II', 11410000, 11410035),
  (11410036, '11410036', 'CONVENIO BCO SUPERVIELLE', 11410000, 11410036),
  (11410037, '11410037', 'CONVENIO BCO ENTRE RIOS', 11410000, 11410037),
  (11410040, '11410040', 'CONVENIO TARJETA TUYA NBCH', 11410000, 11410040),
  (11410041, '11410041', 'CONVENIO COMPANIA FINANCIERA', 11410000, 11410041),
  (11410042, '11410042', 'CONVENIO BANCO COLUMBIA', 11410000, 11410042),
  (11410043, '11410043', 'CONVENIO TARJETA CABAL', 11410000, 11410043),
  (11410044, '11410044', 'CONVENIO TARJETA VISA', 11410000, 11410044),
  (11210001, '11210001', 'NUEVO BANCO DEL CHACO', 0, 0),
  (11210002, '11210002', 'BANCO DE CORRIENTES', 0, 0),
  (11210003, '11210003', 'BANCO NACION', 0, 0),
  (11210020, '11210020', 'BANCO PATAGONIA', 0, 0),
  (11210025, '11210025', 'BANCO RIO', 0, 0),
  (11210028, '11210028', 'BANCO MACRO', 0, 0),
  (11210029, '11210029', 'NARANJA', 0, 0),
  (11210030, '11210030', 'COMPANIA FINANCIERA', 0, 0),
  (11210031, '11210031', 'BANCO COLUMBIA', 0, 0),
  (11210032, '11210032', 'TARJETA TUYA NBCH', 0, 0),
  (11210033, '11210033', 'TARJETA CABAL', 0, 0),
  (11210037, '11210037', 'BANCO ENTRE RIOS', 0, 0),
  (11430201, '11430201', 'DESCUENTOS DE HABERES ECOM', 0, 0);

-- An agreement's payment method has the id of its current account: the settlements compare
-- the two.
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id, proceso_subgrupo_id) VALUES
  (1, 'EFECTIVO', 'EFECTIVO', 0, 0),
  (10, 'TARJETA VISA', 'TARJETA', 11410044, 0),
  (11410001, 'BCO CORRIENTES DEBITO AUTOMATICO', 'CTA CTE', 11410001, 0),
  (11410002, 'BCO CORRIENTES DEBITO DIRECTO', 'CTA CTE', 11410002, 0),
  (11410003, 'NBCH', 'CTA CTE', 11410003, 0),
  (11410014, 'SRL CHACO', 'CTA CTE', 11410014, 0),
  (11410015, 'BCO NACION DEBITO DIRECTO', 'CTA CTE', 11410015, 0),
  (11410016, 'BCO NACION DEBITO INTELIGENTE', 'CTA CTE', 11410016, 0),
  (11410020, 'BCO PATAGONIA', 'CTA CTE', 11410020, 1),
  (11410025, 'BCO RIO DEBITO DIRECTO', 'CTA CTE', 11410025, 0),
  (11410028, 'MACRO', 'CTA CTE', 11410028, 0),
  (11410029, 'NARANJA DEBITO', 'CTA CTE', 11410029, 0),
  (11410033, 'BCO GALICIA', 'CTA CTE', 11410033, 0),
  (11410034, 'COMAFI', 'CTA CTE', 11410034, 0),
  (11410035, 'COMAFI II', 'CTA CTE', 11410035, 0),
  (11410036, 'BCO SUPERVIELLE', 'CTA CTE', 11410036, 0),
  (11410037, 'BCO ENTRE RIOS', 'CTA CTE', 11410037, 0),
  (11410040, 'TARJETA TUYA NBCH', 'CTA CTE', 11410040, 0),
  (11410041, 'COMPANIA FINANCIERA', 'CTA CTE', 11410041, 0),
  (11410042, 'BANCO COLUMBIA', 'CTA CTE', 11410042, 0),
  (11410043, 'TARJETA CABAL', 'CTA CTE', 11410043, 0);

-- FORMATO_BANCO names the file format where the payment method's own name does not (a name,
-- or a number standing for an account); GENERA_ARCHIVO_POR_LOTES=1 lets the debit file be
-- split into lots.
UPDATE forma_pago SET adicionales = CASE id
  WHEN 11410001 THEN 'FORMATO_BANCO=BCO CTES DA'
  WHEN 11410002 THEN 'FORMATO_BANCO=DEBITO DIRECTO BCO CTES'
  WHEN 11410003 THEN 'FORMATO_BANCO=N.B.CH.'
  WHEN 11410015 THEN 'FORMATO_BANCO=BCO. NACION DIRECTO'
  WHEN 11410016 THEN 'FORMATO_BANCO=BCO. NACION INTELIGENTE'
  WHEN 11410020 THEN 'GENERA_ARCHIVO_POR_LOTES=1'
  WHEN 11410040 THEN 'FORMATO_BANCO=TUYA CREDITO DEBITO'
  WHEN 11410041 THEN 'FORMATO_BANCO=11410031'
  WHEN 11410043 THEN 'FORMATO_BANCO=CABAL CREDITO DEBITO'
  ELSE '' END;

INSERT INTO parametro (nombre, valor, descripcion) VALUES
  ('NUMERO_COMERCIO_TARJETA_CREDITO_NBCH', '0001234567', 'NUMERO DE COMERCIO DE LA TARJETA DE CREDITO TUYA DEL NBCH');

-- Members who owe instalments: each bought on an agreement, in three monthly instalments.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (2, 'PEREZ', 'JUAN', '20111222', '20201112223'),
  (3, 'GOMEZ', 'MARIA', '27333444', '27273334446'),
  (4, 'LOPEZ', 'CARLOS', '23555666', '23235556669'),
  (5, 'DIAZ', 'ANA', '30777888', '27307778888');
INSERT INTO cliente (entidad_id) VALUES (2), (3), (4), (5);
INSERT INTO entidad_cuenta (entidad_id, cbu, tipo) VALUES
  (2, '3110001811000001234567', 'CA'),
  (3, '3110001811000007654321', 'CA'),
  (4, '0720001788000012345678', 'CA'),
  (5, '3890001788000098765432', 'CA');
INSERT INTO telefono (entidad_id, cod_area, numero) VALUES (2, '362', '4400001'), (3, '362', '4400002');

INSERT INTO provincia (id, nombre) VALUES (1, 'CHACO'), (2, 'CORRIENTES');
INSERT INTO localidad (id, nombre, cp, provincia_id) VALUES (1, 'RESISTENCIA', '3500', 1), (2, 'CORRIENTES', '3400', 2);
INSERT INTO cliente_categoria (id, categoria, descripcion) VALUES
  (1, 'SECTOR PRIVADO ACTIVO', 'PR'), (2, 'ADM. PUBLICA', 'AP'), (3, 'SECTOR PRIVADO PASIVO', 'PA');

-- Members for the debit files: with a CBU at a bank (6 Corrientes, 8 Nacion, 9 Macro,
-- 10 Patagonia, 11 Nuevo Banco del Chaco and a card), and one without (7).
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil, domicilio, localidad_id) VALUES
  (6, 'RUIZ', 'PEDRO', '25111222', '20251112224', 'JUNIN 120', 2),
  (7, 'SOSA', 'LAURA', '26222333', '27262223332', 'SALTA 45', 1),
  (8, 'ACOSTA', 'JORGE', '28333444', '23283334449', 'MITRE 300', 1),
  (9, 'BENITEZ', 'ROSA', '29444555', '27294445558', 'LAPRIDA 77', 2),
  (10, 'ROMERO', 'LUIS', '31555666', '20315556660', 'PELLEGRINI 900', 1),
  (11, 'MEDINA', 'SILVIA', '32666777', '27326667779', 'BELGRANO 15', 1);
INSERT INTO cliente (entidad_id) VALUES (6), (7), (8), (9), (10), (11);
INSERT INTO entidad_cuenta (entidad_id, cbu, tipo) VALUES
  (6, '0940099310000012345671', 'CA'),
  (8, '0110599520000012345678', 'CA'),
  (9, '2850590940090418135201', 'CUENTA CORRIENTE'),
  (10, '0340123400012345678904', 'CA'),
  (11, '3110002811000055555553', 'CA');
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (10, 2), (11, 1);
INSERT INTO telefono (entidad_id, cod_area, numero) VALUES (11, '362', '4400011');
INSERT INTO mail (entidad_id, mail) VALUES (11, 'silvia.medina@example.com');

INSERT INTO banco (codigo, nombre) VALUES
  ('007', 'BANCO DE GALICIA'), ('011', 'BANCO DE LA NACION ARGENTINA'), ('034', 'BANCO PATAGONIA'),
  ('072', 'BANCO SANTANDER RIO'), ('094', 'BANCO DE CORRIENTES'), ('285', 'BANCO MACRO'),
  ('311', 'NUEVO BANCO DEL CHACO'), ('386', 'NUEVO BANCO DE ENTRE RIOS'), ('389', 'BANCO COLUMBIA');
UPDATE entidad_cuenta ec JOIN banco b ON b.codigo = LEFT(ec.cbu, 3) SET ec.banco_id = b.id;

-- The sales: each invoice recorded by its own process, paid on an agreement (two on 21).
INSERT INTO proceso (id, operacion, comprobante, observacion, fechahora, sucursal_id, usuario_id)
SELECT n, 'FACTURACION VENTA', '', 'Ventas de ejemplo', '2026-10-01 10:00:00', 1, 1
FROM (SELECT 1 AS n UNION SELECT 2 UNION SELECT 3 UNION SELECT 4 UNION SELECT 5 UNION SELECT 6 UNION SELECT 7 UNION SELECT 8
      UNION SELECT 9 UNION SELECT 10 UNION SELECT 11 UNION SELECT 12 UNION SELECT 13 UNION SELECT 14 UNION SELECT 15 UNION SELECT 16
      UNION SELECT 17 UNION SELECT 18 UNION SELECT 19 UNION SELECT 20 UNION SELECT 21 UNION SELECT 22) v;
INSERT INTO factura (id, nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id, proceso_id) VALUES
  (1, '0001-00000001', 'B', '2026-10-01', 2, 1, 1, 1),
  (2, '0001-00000002', 'B', '2026-10-01', 3, 1, 1, 2),
  (3, '0001-00000003', 'B', '2026-10-01', 4, 1, 1, 3),
  (4, '0001-00000004', 'B', '2026-10-01', 5, 1, 1, 4);
INSERT INTO factura (id, nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id, proceso_id)
SELECT id, CONCAT('0001-', LPAD(id, 8, '0')), 'B', '2026-10-01', entidad_id, 1, 1, id
FROM (SELECT 5 AS id, 6 AS entidad_id UNION SELECT 6, 6 UNION SELECT 7, 8 UNION SELECT 8, 8 UNION SELECT 9, 8 UNION SELECT 10, 10
      UNION SELECT 11, 9 UNION SELECT 12, 9 UNION SELECT 13, 11 UNION SELECT 14, 11 UNION SELECT 15, 11 UNION SELECT 16, 10
      UNION SELECT 17, 7 UNION SELECT 18, 11 UNION SELECT 19, 7 UNION SELECT 20, 7 UNION SELECT 21, 6 UNION SELECT 22, 8) v;
INSERT INTO pago (factura_id, forma_pago_id, importe) VALUES
  (1, 11410003, 3000), (2, 11410040, 3000), (3, 11410041, 3000), (4, 11410042, 3000);
INSERT INTO pago (id, factura_id, forma_pago_id, importe) VALUES
  (5, 5, 11410001, 3000), (6, 6, 11410002, 3000), (7, 7, 11410015, 3000), (8, 8, 11410016, 3000), (9, 9, 11410025, 3000),
  (10, 10, 11410037, 3000), (11, 11, 11410028, 3000), (12, 12, 11410033, 3000), (13, 13, 11410029, 3000), (14, 14, 11410034, 3000),
  (15, 15, 11410043, 3000), (16, 16, 11410020, 3000), (17, 17, 11410020, 3000), (18, 18, 11410014, 3000), (19, 19, 11410014, 3000),
  (20, 20, 11410025, 3000), (21, 21, 11410035, 3000), (22, 21, 11410036, 3000), (23, 22, 11410020, 3000);
-- The card number of a card agreement's payment.
INSERT INTO pago_ctacte (pago_id, proceso_id, comprobante) VALUES
  (2, 2, '5046200011112222'), (13, 13, '5895620000001234'), (15, 15, '6042010000005678');

INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, forma_pago_id)
SELECT f.proceso_id, f.entidad_id, p.forma_pago_id, 1000, 0, f.nro_factura, c.n, 3, DATE_ADD('2026-10-10', INTERVAL c.n - 1 MONTH), 1, p.forma_pago_id
FROM factura f JOIN pago p ON p.factura_id = f.id JOIN (SELECT 1 AS n UNION SELECT 2 UNION SELECT 3) c;

-- Accruals and Cuenta Digital payments
-- The accounts: what is charged to clients (with the income account it is credited to), the
-- loans' capital that the late-payment interest is computed on, the IVA DEBITO tax's account
-- (with the receivable it is charged to clients on), and Cuenta Digital's coupons, funds and
-- commissions.
INSERT INTO cuenta (id, codigo, descripcion, ingreso, acobrar) VALUES
  (7001, '7001', 'CUOTA SOCIAL A COBRAR', 7002, 0),
  (7002, '7002', 'INGRESOS POR CUOTA SOCIAL', 0, 0),
  (7003, '7003', 'INTERESES PUNITORIOS A COBRAR', 7004, 0),
  (7004, '7004', 'INTERESES PUNITORIOS GANADOS', 0, 0),
  (7005, '7005', 'IVA A COBRAR ASOCIADOS', 7006, 0),
  (7006, '7006', 'IVA DEBITO FISCAL', 0, 7005),
  (7007, '7007', 'PRESTAMOS A ASOCIADOS - CAPITAL', 0, 0),
  (7008, '7008', 'CUPONES CUENTA DIGITAL A COBRAR', 0, 0),
  (7009, '7009', 'CUENTA DIGITAL - FONDOS A ACREDITAR', 0, 7010),
  (7010, '7010', 'COMISIONES CUENTA DIGITAL', 0, 0);
INSERT INTO impuesto (id, nombre, tipo, valor, cuenta_id) VALUES (7001, 'IVA', 'DEBITO', 21, 7006);
INSERT INTO parametro (nombre, valor, descripcion) VALUES
  ('CUOTA SOCIAL', '1500', 'IMPORTE DE LA CUOTA SOCIAL MENSUAL'),
  ('CUENTA CUOTA SOCIAL', '7001', 'CUENTA DONDE SE DEVENGA LA CUOTA SOCIAL'),
  ('INTERES PUNITORIO', '3', 'PORCENTAJE MENSUAL DE INTERES PUNITORIO'),
  ('CUENTA INTERES PUNITORIO', '7003', 'CUENTA DONDE SE DEVENGAN LOS INTERESES PUNITORIOS'),
  ('CUENTAS CAPITAL CALCULO PUNITORIO', '7007', 'CUENTAS (SEPARADAS POR COMA) CUYO SALDO VENCIDO GENERA PUNITORIOS');
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id) VALUES (7001, 'CUENTA DIGITAL', 'CUENTA DIGITAL', 7008);

-- Cuenta Digital (the service, 7000) and three members: their loans' instalments on the capital
-- account (7001 owes two, 7002 paid 400 of one, 7003's falls due in December) and a coupon each
-- for a payment; 7003's coupon is already registered.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (7000, 'CUENTA DIGITAL', 'SERVICIO DE COBRANZA', '', '30700070006'),
  (7001, 'ALVAREZ', 'MARTA', '70000001', '27700000015'),
  (7002, 'BRITEZ', 'RAUL', '70000002', '20700000029'),
  (7003, 'CABRERA', 'INES', '70000003', '27700000031');
INSERT INTO cliente (id, entidad_id) VALUES (7001, 7001), (7002, 7002), (7003, 7003);
INSERT INTO proceso (id, operacion, comprobante, observacion, fechahora, sucursal_id, usuario_id) VALUES
  (7001, 'FACTURACION VENTA', '', 'Prestamos y pagos de ejemplo', '2026-10-01 10:00:00', 1, 1);
INSERT INTO factura (id, nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id, proceso_id) VALUES
  (7001, '0007-00007001', 'B', '2026-10-01', 7001, 1, 1, 7001),
  (7002, '0007-00007002', 'B', '2026-10-01', 7002, 1, 1, 7001),
  (7003, '0007-00007003', 'B', '2026-10-01', 7003, 1, 1, 7001);
INSERT INTO pago (id, factura_id, forma_pago_id, importe) VALUES (7001, 7001, 7001, 1000), (7002, 7002, 7001, 500), (7003, 7003, 7001, 800);
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id) VALUES
  (7001, 7001, 7007, 2000, 0, '0007-00007001', 1, 2, '2026-11-10', 1),
  (7001, 7001, 7007, 2000, 0, '0007-00007001', 2, 2, '2026-12-10', 1),
  (7001, 7002, 7007, 1000, 0, '0007-00007002', 1, 1, '2026-11-20', 1),
  (7001, 7002, 7007, 0, 400, '0007-00007002', 1, 1, '2026-11-20', 1),
  (7001, 7003, 7007, 1500, 0, '0007-00007003', 1, 1, '2026-12-10', 1);
INSERT INTO cuenta_digital (id, numero_cuenta, descripcion, url, entidad_id, cuenta_id, fecha_alta) VALUES
  (7001, '7001001', 'CUENTA DIGITAL COBRANZAS', 'http://127.0.0.1/cuentadigital/pagos.php?cuenta=7001001&fecha=', 7000, 7009, '2026-01-01');
INSERT INTO pago_digital (id, pago_id, cuenta_digital_id, nro_cupon, fecha_pago, importe_bruto, importe_comision, cheksum) VALUES
  (7001, 7001, 7001, '70010001', NULL, 1000, 0, ''),
  (7002, 7002, 7001, '70010002', NULL, 500, 0, ''),
  (7003, 7003, 7001, '70010003', '2026-10-05', 800, 24, '5f2b9c01');
-- Notices and the mobile-app export
-- Users of the branch (9004 a superuser, never offered as a recipient) and their roles.
INSERT INTO usuario (id, entidad_id, usuario, nombre, apellido, activo, superusuario) VALUES
  (9001, NULL, 'bvera', 'Bruno', 'Vera', 1, 0),
  (9002, NULL, 'cpaz', 'Carla', 'Paz', 1, 0),
  (9003, NULL, 'dibarra', 'Dario', 'Ibarra', 1, 0),
  (9004, NULL, 'soporte', 'Elena', 'Soporte', 1, 1);
INSERT INTO rol (id, nombre) VALUES (9001, 'VENTAS'), (9002, 'COBRANZAS');
INSERT INTO usuario_rol (usuario_id, rol_id) VALUES (9001, 9001), (9002, 9002), (9003, 9002);
INSERT INTO usuario_sucursal (id, usuario_id, sucursal_id) VALUES
  (9001, 1, 1), (9002, 9001, 1), (9003, 9002, 1), (9004, 9003, 1), (9005, 9004, 1);
-- Notices: two running (one without end), two ended; to users and to roles.
INSERT INTO notificacion (id, mensaje, fecha_inicio, fecha_fin) VALUES
  (9001, '<b>Bienvenidos</b> al tablero de avisos', '2026-01-01', '1900-01-01'),
  (9002, 'Reunion de ventas los viernes a las 9', '2026-01-01', '2099-12-31'),
  (9003, 'Cierre de caja anticipado por inventario', '2025-01-01', '2025-06-30'),
  (9004, 'Nueva lista de precios de marzo', '2025-03-01', '2025-03-31');
INSERT INTO notificacion_receptor (id, notificacion_id, usuario_id, rol_id) VALUES
  (9001, 9001, 0, 1), (9002, 9002, 9001, 0), (9003, 9002, 9002, 0), (9004, 9002, 0, 9001),
  (9005, 9003, 1, 0), (9006, 9004, 0, 9001);
-- The mobile app's database: db/ensure.sh makes `<db>_movil` and points BD_MOVIL_NOMBRE at it.
INSERT INTO parametro (nombre, valor, descripcion) VALUES
  ('BD_MOVIL_HOST', '127.0.0.1', 'Config. para la BD que sirve alimentar la App Movil'),
  ('BD_MOVIL_NOMBRE', 'enterprise_movil', 'Config. para la BD que sirve alimentar la App Movil'),
  ('BD_MOVIL_USUARIO', 'movil_ws', 'Config. para la BD que sirve alimentar la App Movil'),
  ('BD_MOVIL_CLAVE', 'movil_clave', 'Config. para la BD que sirve alimentar la App Movil');

-- Vendors and suppliers
-- Accounts: the suppliers' current account, their advances, purchases, payment orders waiting
-- to be settled and the cash they are settled from.
INSERT INTO cuenta (id, codigo, descripcion) VALUES
  (8001, '21110001', 'PROVEEDORES CUENTA CORRIENTE'), (8002, '11510001', 'ANTICIPOS A PROVEEDORES'),
  (8003, '51110001', 'COMISIONES Y GASTOS DE VENTA'), (8004, '21190001', 'ORDENES DE PAGO A LIQUIDAR'),
  (8005, '11110002', 'CAJA PAGOS A PROVEEDORES');
INSERT INTO parametro (nombre, valor, descripcion) VALUES
  ('CUENTA_PROVEEDORES', '8001', 'Cuenta corriente de los proveedores'),
  ('CUENTA_COMPRAS', '8003', 'Cuenta al debe de las facturas de compra'),
  ('CUENTA_ORDENES_PAGO', '8004', 'Cuenta de las ordenes de pago a liquidar');
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id, aplicable) VALUES
  (8001, 'ANTICIPO A PROVEEDOR', 'ANTICIPO', 8002, 'PROVEEDOR'),
  (8002, 'CAJA PROVEEDORES', 'EFECTIVO', 8005, 'PROVEEDOR');

INSERT IGNORE INTO permiso (nombre, descripcion, grupo) VALUES
  ('FrmRemitosProveedor', '', 'FORMULARIOS'), ('FrmFacturasCompra', '', 'FORMULARIOS'),
  ('FrmOrdenesDePago', '', 'FORMULARIOS'), ('FrmCuentaProveedor', '', 'FORMULARIOS'),
  ('FrmAutorizarOrdenesCompraNuevo', '', 'FORMULARIOS'),
  ('VER CTA CTE GESTION PROVEEDOR', '', 'PERMISOS'), ('VER ANTICIPO GESTION PROVEEDOR', '', 'PERMISOS');
INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, id FROM permiso WHERE nombre IN
  ('FrmRemitosProveedor', 'FrmFacturasCompra', 'FrmOrdenesDePago', 'FrmCuentaProveedor', 'FrmAutorizarOrdenesCompraNuevo',
   'VER CTA CTE GESTION PROVEEDOR', 'VER ANTICIPO GESTION PROVEEDOR');

-- Vendors: users with the VENDEDOR role at branch 1 (a vendor's user id is its entity's id, the
-- id its sales carry in factura.usuario_id). GARCIA is not a supplier yet; MORENO is, has a
-- previous advance and shares the mobile deposit 8001 with MOVIL UNO, whose sales count toward
-- her threshold.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (8001, 'GARCIA', 'PABLO', '30.111.222', '20301112220'), (8002, 'MORENO', 'LUCIA', '28999111', '27289991110'),
  (8003, 'DISTRIBUIDORA NORTE SA', '', '', '30711111111'), (8004, 'DISTRIBUIDORA SUR SRL', '', '', '30722222225'),
  (8101, 'TORRES', 'ELENA', '33111222', ''), (8102, 'VEGA', 'RAUL', '34222333', ''), (8103, 'RIOS', 'NORA', '35333444', ''),
  (8104, 'MOVIL UNO', '', '', '');
INSERT INTO cliente (id, entidad_id) VALUES (8101, 8101), (8102, 8102), (8103, 8103);
INSERT INTO usuario (id, entidad_id, usuario, nombre, apellido) VALUES
  (8001, 8001, 'pgarcia', 'PABLO', 'GARCIA'), (8002, 8002, 'lmoreno', 'LUCIA', 'MORENO');
INSERT INTO rol (id, nombre) VALUES (8001, 'VENDEDOR');
INSERT INTO usuario_rol (usuario_id, rol_id) VALUES (8001, 8001), (8002, 8001);
INSERT INTO usuario_sucursal (usuario_id, sucursal_id) VALUES (8001, 1), (8002, 1);
INSERT INTO deposito (id, nombre) VALUES (8001, 'MOVIL 1');
INSERT INTO deposito_entidad (deposito_id, entidad_id) VALUES (8001, 8002), (8001, 8104);

-- Weekly rules: cash 5%, VISA 8%, NBCH 9% (rule 3: 13% for 1 to 12 instalments), combo 6%.
INSERT INTO comision (id, descripcion, periodo, porcentaje) VALUES
  (1, 'CONTADO', 'SEMANAL', 5), (2, 'TARJETA', 'SEMANAL', 8), (3, 'CREDITO EN CUOTAS', 'SEMANAL', 9), (4, 'COMBOS', 'SEMANAL', 6);
INSERT INTO comision_forma_pago (comision_id, forma_pago_id) VALUES (1, 1), (2, 10), (3, 11410003);
INSERT INTO comision_producto (comision_id, producto_id) VALUES (4, 8002);
INSERT INTO gasto_tipo (id, descripcion, pertenece) VALUES
  (8001, 'COMBUSTIBLE', 'GASTOS VENTA'), (8002, 'VIATICOS', 'GASTOS VENTA'), (8003, 'TELEFONIA', 'GASTOS VENTA'),
  (8004, 'LIBRERIA', 'GASTOS ADMINISTRACION');
-- The commission invoice's services: combos, and one per payment method (its id in observacion).
INSERT INTO servicio (id, descripcion, detalle, tipo, aplicable, observacion) VALUES
  (8001, 'REFINANCIACION', 'REFINANCIACION DE DEUDA', 'REFINANCIACION', 'CLIENTE', ''),
  (8002, 'COMISION COMBOS', 'COMISION POR COMBOS', 'FACTURA,COMISION', 'PROVEEDOR', ''),
  (8003, 'COMISION EFECTIVO', 'COMISION EFECTIVO', 'COMISION', 'PROVEEDOR', '1'),
  (8004, 'COMISION TARJETA', 'COMISION TARJETA VISA', 'COMISION', 'PROVEEDOR', '10'),
  (8005, 'COMISION CREDITO', 'COMISION CREDITO NBCH', 'COMISION', 'PROVEEDOR', '11410003');
INSERT INTO producto (id, descripcion, es_combo) VALUES (8001, 'HELADERA', 0), (8002, 'COMBO DORMITORIO', 1);
INSERT INTO producto_stk (id, producto_id) VALUES (8001, 8001), (8002, 8002);

-- Sales in the week of Sunday 2026-09-06: GARCIA's (18000 without the refinancing: past the
-- weekly 15000), MORENO's (12000, plus 6000 of MOVIL UNO), and a MORENO sale later in September.
INSERT INTO factura (id, nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id) VALUES
  (8001, '0001-00008001', 'B', '2026-09-07', 8101, 8001, 1), (8002, '0001-00008002', 'B', '2026-09-08', 8102, 8001, 1),
  (8003, '0001-00008003', 'B', '2026-09-09', 8103, 8001, 1), (8004, '0001-00008004', 'B', '2026-09-10', 8101, 8002, 1),
  (8005, '0001-00008005', 'B', '2026-09-10', 8102, 8104, 1), (8006, '0001-00008006', 'B', '2026-09-12', 8103, 8002, 1),
  (8007, '0001-00008007', 'B', '2026-09-20', 8101, 8002, 1);
INSERT INTO factura_linea (factura_id, producto_id, producto_stk_id, servicio_id, descripcion, cantidad, precio) VALUES
  (8001, 8001, 8001, 0, 'HELADERA', 1, 8000), (8002, 8001, 8001, 0, 'HELADERA', 2, 3000), (8002, 0, 0, 8001, 'REFINANCIACION DE DEUDA', 1, 1000),
  (8003, 8002, 8002, 0, 'COMBO DORMITORIO', 1, 4000), (8004, 8001, 8001, 0, 'HELADERA', 1, 10000), (8005, 8001, 8001, 0, 'HELADERA', 1, 6000),
  (8006, 8001, 8001, 0, 'HELADERA', 1, 2000), (8007, 8001, 8001, 0, 'HELADERA', 9, 10000);
INSERT INTO pago (id, factura_id, forma_pago_id, importe) VALUES
  (8001, 8001, 1, 8000), (8002, 8002, 11410003, 7000), (8003, 8003, 10, 4000), (8004, 8004, 1, 10000),
  (8005, 8005, 1, 6000), (8006, 8006, 11410003, 2000), (8007, 8007, 1, 90000);
INSERT INTO pago_ctacte (pago_id, cuotas) VALUES (8001, 0), (8002, 6), (8003, 1), (8004, 0), (8005, 0), (8006, 18), (8007, 0);

-- Suppliers: MORENO (the vendor), DISTRIBUIDORA NORTE with two purchase invoices, a delivery
-- note, purchase orders and a payment order that paid one invoice and left a 500 advance, and
-- DISTRIBUIDORA SUR. MORENO's earlier order left her a 300 advance.
INSERT INTO proveedor (id, entidad_id, razon_social, legajo, codigo) VALUES
  (8002, 8002, 'MORENO, LUCIA', '28999111', ''), (8003, 8003, 'DISTRIBUIDORA NORTE SA', 'P-001', '001'),
  (8004, 8004, 'DISTRIBUIDORA SUR SRL', 'P-002', '002');
INSERT INTO proceso (id, operacion, comprobante, fecha_operacion, observacion, fechahora, sucursal_id, usuario_id) VALUES
  (8001, 'ORDEN DE PAGO', '00000001', CURDATE(), 'Orden de pago a MORENO, LUCIA', NOW(), 1, 1),
  (8002, 'LIQUIDACION ORDEN DE PAGO', '00000001', CURDATE(), 'Liquidación de la orden de pago 00000001', NOW(), 1, 1),
  (8003, 'FACTURA COMPRA', '0003-00000101', CURDATE(), 'Factura de compra A 0003-00000101', NOW(), 1, 1),
  (8004, 'FACTURA COMPRA', '0003-00000102', CURDATE(), 'Factura de compra A 0003-00000102', NOW(), 1, 1),
  (8005, 'ORDEN DE PAGO', '00000002', CURDATE(), 'Orden de pago a DISTRIBUIDORA NORTE SA', NOW(), 1, 1),
  (8006, 'LIQUIDACION ORDEN DE PAGO', '00000002', CURDATE(), 'Liquidación de la orden de pago 00000002', NOW(), 1, 1);
INSERT INTO factura (id, nro_factura, tipo, tipo_factura, fecha, entidad_id, sucursal_id, proceso_id, conciliado) VALUES
  (8010, '0003-00000101', 'A', 'COMPRA', CURDATE(), 8003, 1, 8003, 1), (8011, '0003-00000102', 'A', 'COMPRA', CURDATE(), 8003, 1, 8004, 1);
INSERT INTO factura_linea (factura_id, descripcion, cantidad, precio) VALUES (8010, 'MERCADERIA VARIA', 1, 5000), (8011, 'MERCADERIA VARIA', 1, 3000);
INSERT INTO orden_pago (id, nro_orden, proveedor_id, fechahora, importe, proceso_id, forma_pago_id) VALUES
  (8001, '00000001', 8002, NOW(), 300, 8001, 8002), (8002, '00000002', 8003, NOW(), 3500, 8005, 8002);
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, conciliado, factura_id) VALUES
  (8001, 8002, 8002, 300, 0, 'Anticipo por liquidacion de comisión', 0, 0, CURDATE(), 1, 1, 0),
  (8001, 8002, 8004, 0, 300, '00000001', 0, 0, CURDATE(), 1, 1, 0),
  (8002, 8002, 8004, 300, 0, '00000001', 0, 0, CURDATE(), 1, 1, 0),
  (8002, 8002, 8005, 0, 300, '00000001', 0, 0, CURDATE(), 1, 1, 0),
  (8003, 8003, 8003, 5000, 0, '0003-00000101', 0, 0, CURDATE(), 1, 1, 8010),
  (8003, 8003, 8001, 0, 5000, '0003-00000101', 1, 1, CURDATE() + INTERVAL 30 DAY, 1, 1, 8010),
  (8004, 8003, 8003, 3000, 0, '0003-00000102', 0, 0, CURDATE(), 1, 1, 8011),
  (8004, 8003, 8001, 0, 3000, '0003-00000102', 1, 1, CURDATE(), 1, 1, 8011),
  (8005, 8003, 8001, 3000, 0, '0003-00000102', 1, 1, CURDATE(), 1, 1, 8011),
  (8005, 8003, 8002, 500, 0, 'Anticipo', 0, 0, CURDATE(), 1, 1, 0),
  (8005, 8003, 8004, 0, 3500, '00000002', 0, 0, CURDATE(), 1, 1, 0),
  (8006, 8003, 8004, 3500, 0, '00000002', 0, 0, CURDATE(), 1, 1, 0),
  (8006, 8003, 8005, 0, 3500, '00000002', 0, 0, CURDATE(), 1, 1, 0);
INSERT INTO remito (id, num_remito, fechahora, entidad_origen_id, entidad_destino_id, observaciones) VALUES
  (8001, '0003-00000555', NOW(), 8003, 1, 'Mercaderia de la factura 0003-00000101');
INSERT INTO orden_compra (id, nro_orden, proveedor_id, fecha, importe, autorizada, observacion) VALUES
  (8001, '00000010', 8003, CURDATE(), 12000, 0, 'Reposicion de heladeras'), (8002, '00000009', 8003, CURDATE(), 4000, 1, 'Ya autorizada');
-- Reports. Each report has rows of its own in January and February 2025 (ids 10000+).
-- Ledger: a cash sale, a bank deposit, another sale, a bank charge and a sale paid to the bank.
INSERT INTO cuenta (id, codigo, descripcion, madre_id, cta_cte) VALUES
  (10101, '10101', 'CAJA REPORTES', 0, 0), (10102, '10102', 'BANCO REPORTES', 0, 0), (10103, '10103', 'VENTAS REPORTES', 0, 0),
  (10104, '10104', 'GASTOS BANCARIOS REPORTES', 0, 0), (10105, '10105', 'VENTAS FINANCIADAS REPORTES', 0, 0),
  (10106, '10106', 'RECAUDACION REPORTES', 0, 0), (10110, '10110', 'CUENTA CORRIENTE REPORTES', 0, 10110);
INSERT INTO proceso (id, operacion, fecha_operacion, observacion, fechahora, sucursal_id, usuario_id) VALUES
  (10001, 'VENTA CONTADO', '2025-01-05', '', '2025-01-05 10:00:00', 1, 1), (10002, 'DEPOSITO BANCARIO', '2025-01-20', '', '2025-01-20 10:00:00', 1, 1),
  (10003, 'VENTA CONTADO', '2025-02-03', '', '2025-02-03 10:00:00', 1, 1), (10004, 'GASTO BANCARIO', '2025-02-15', '', '2025-02-15 10:00:00', 1, 1),
  (10005, 'VENTA', '2025-02-25', '', '2025-02-25 10:00:00', 1, 1), (10006, 'FACTURACION VENTA', '2024-12-01', '', '2024-12-01 10:00:00', 1, 1),
  (10007, 'COBRANZA', '2025-01-12', '', '2025-01-12 10:00:00', 1, 1);
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, sucursal_id, conciliado) VALUES
  (10001, 10001, 10101, 1000, 0, 'R-10001', 1, 1), (10001, 10001, 10103, 0, 1000, 'R-10001', 1, 1),
  (10002, 0, 10102, 800, 0, 'D-10002', 1, 0), (10002, 0, 10101, 0, 800, 'D-10002', 1, 0),
  (10003, 10001, 10101, 500, 0, 'R-10003', 1, 1), (10003, 10001, 10103, 0, 500, 'R-10003', 1, 1),
  (10004, 10004, 10104, 50, 0, 'G-10004', 1, 0), (10004, 10004, 10102, 0, 50, 'G-10004', 1, 0),
  (10005, 10002, 10102, 300, 0, 'R-10005', 1, 0), (10005, 10002, 10103, 0, 300, 'R-10005', 1, 0);

-- Clients (10002 a wholesaler), a bank, a salesman, and the point of sale of the invoices.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil, localidad_id) VALUES
  (10001, 'REPORTE', 'CLIENTE UNO', '40100001', '20401000012', 1), (10002, 'REPORTE', 'MAYORISTA DOS', '40100002', '30401000026', 1),
  (10003, 'REPORTE', 'MOROSO TRES', '40100003', '', 2), (10004, 'BANCO REPORTES', '', '', '30401000042', 1);
INSERT INTO cliente (id, entidad_id) VALUES (10001, 10001), (10002, 10002), (10003, 10003);
INSERT INTO cliente_categoria (id, categoria, descripcion) VALUES (10001, 'MAYORISTA', 'MA');
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (10002, 10001);
INSERT INTO usuario (id, usuario, nombre, apellido, activo) VALUES (10001, 'vendedor', 'VICTOR', 'VENDEDOR', 1);
INSERT INTO pto_vta (id, nro, nombre, sucursal_id, conciliado) VALUES (10001, 10, 'PUNTO DE VENTA REPORTES', 1, 1);

-- Products in a tree of categories, one unit (producto_stk) per item with its cost and price, in
-- two depots: everything comes in on 2 January, one TV goes to the mobile depot on the 10th,
-- a TV and a blender are sold on the 15th and a mattress on 10 February.
INSERT INTO rubro (id, descripcion, rubro_padre_id) VALUES (10001, 'ELECTRO REP', 0), (10002, 'TELEVISORES REP', 10001), (10003, 'COLCHONES REP', 0);
INSERT INTO marca (id, descripcion) VALUES (10001, 'SONY REP');
INSERT INTO producto (id, descripcion, cod_bar, rubro_id, marca_id, stockminimo) VALUES
  (10001, 'TV 32 REP', '779100001', 10002, 10001, 4), (10002, 'COLCHON REP', '779100002', 10003, 0, 1), (10003, 'LICUADORA REP', '779100003', 10001, 0, 5);
INSERT INTO producto_stk (id, producto_id, descripcion, cod_bar, rubro_id, costo, precio) VALUES
  (10001, 10001, 'TV 32 REP', '779100001', 10002, 100, 150), (10002, 10001, 'TV 32 REP', '779100001', 10002, 100, 150),
  (10003, 10001, 'TV 32 REP', '779100001', 10002, 100, 150), (10004, 10001, 'TV 32 REP', '779100001', 10002, 100, 150),
  (10005, 10002, 'COLCHON REP', '779100002', 10003, 200, 260), (10006, 10002, 'COLCHON REP', '779100002', 10003, 200, 260),
  (10007, 10003, 'LICUADORA REP', '779100003', 10001, 20, 35), (10008, 10003, 'LICUADORA REP', '779100003', 10001, 20, 35),
  (10009, 10003, 'LICUADORA REP', '779100003', 10001, 20, 35);
INSERT INTO deposito (id, nombre, nro_deposito, sucursal_id) VALUES (10001, 'CENTRAL REP', 901, 1), (10002, 'MOVIL REP', 902, 1);
INSERT INTO movimiento_estado (nombre, tipo) SELECT n, t FROM (SELECT 'INGRESO' AS n, 'INGRESO' AS t UNION SELECT 'VENTA', 'EGRESO'
  UNION SELECT 'TRASPASO EGRESO', 'EGRESO' UNION SELECT 'TRASPASO INGRESO', 'INGRESO') v WHERE NOT EXISTS (SELECT 1 FROM movimiento_estado e WHERE e.nombre = v.n);
INSERT INTO remito (id, num_remito, fechahora) VALUES (10002, '0001-00010002', '2025-01-10 10:00:00');
INSERT INTO remito_linea (remito_id, producto_id, producto_stk_id, descripcion, cantidad, deposito_origen_id, deposito_destino_id) VALUES
  (10002, 10001, 10002, 'TV 32 REP', 1, 10001, 10002);
INSERT INTO movimiento (fechahora, movimiento_estado_id, producto_stk_id, deposito_id, usuario_id, factura_id, remito_id)
SELECT v.f, (SELECT MIN(id) FROM movimiento_estado WHERE nombre = v.e), v.u, v.d, 1, v.fac, v.r FROM (
  SELECT '2025-01-02 09:00:00' AS f, 'INGRESO' AS e, id AS u, 10001 AS d, 0 AS fac, 0 AS r FROM producto_stk WHERE id BETWEEN 10001 AND 10009
  UNION ALL SELECT '2025-01-10 10:00:00', 'TRASPASO EGRESO', 10002, 10001, 0, 10002 UNION ALL SELECT '2025-01-10 10:00:01', 'TRASPASO INGRESO', 10002, 10002, 0, 10002
  UNION ALL SELECT '2025-01-15 11:00:00', 'VENTA', 10001, 10001, 10001, 0 UNION ALL SELECT '2025-01-15 11:00:00', 'VENTA', 10007, 10001, 10001, 0
  UNION ALL SELECT '2025-02-10 12:00:00', 'VENTA', 10005, 10001, 10002, 0) v;

-- Sales: on 15 January a TV (21% VAT) and a blender (10.5%) to client 10001, conciliated; on 10
-- February a mattress and a refinancing to the wholesaler, by the salesman. Two instalment sales
-- of December 2024 are owed on the current account 10110 (the first instalment of 10003 paid).
-- A bank's invoice of 15 February carries a bank charge and a freight.
INSERT INTO servicio (id, descripcion, tipo) VALUES (10001, 'REFINANCIACION REP', 'REFINANCIACION');
INSERT INTO gasto_tipo (id, descripcion, pertenece) VALUES (10001, 'COMISION MANTENIMIENTO REP', 'GASTOS BANCARIOS'), (10002, 'FLETE REP', 'GASTOS ADMINISTRACION');
INSERT INTO factura (id, nro_factura, tipo, tipo_factura, fecha, entidad_id, usuario_id, sucursal_id, pto_vta_id, conciliado) VALUES
  (10001, '0010-00010001', 'B', 'FACTURA', '2025-01-15', 10001, 1, 1, 10001, 1), (10002, '0010-00010002', 'B', 'FACTURA', '2025-02-10', 10002, 10001, 1, 10001, 0),
  (10003, '0010-00010003', 'B', 'FACTURA', '2024-12-01', 10003, 10001, 1, 0, 0), (10004, '0010-00010004', 'B', 'FACTURA', '2024-12-01', 10002, 1, 1, 0, 0),
  (10005, '0099-00010005', 'A', 'GASTO', '2025-02-15', 10004, 1, 1, 0, 0);
INSERT INTO factura_linea (factura_id, producto_id, producto_stk_id, servicio_id, gasto_tipo_id, descripcion, cantidad, precio, bonificacion, iva) VALUES
  (10001, 10001, 10001, 0, 0, 'TV 32 REP', 1, 150, 0, 21), (10001, 10003, 10007, 0, 0, 'LICUADORA REP', 1, 35, 0, 10.5),
  (10002, 10002, 10005, 0, 0, 'COLCHON REP', 1, 260, 10, 21), (10002, 0, 0, 10001, 0, 'REFINANCIACION REP', 1, 500, 0, 21),
  (10005, 0, 0, 0, 10001, 'COMISION MANTENIMIENTO REP', 1, 50, 0, 21), (10005, 0, 0, 0, 10002, 'FLETE REP', 1, 70, 0, 21);
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, factura_id) VALUES
  (10006, 10003, 10110, 400, 0, '0010-00010003', 1, 3, '2025-01-10', 1, 10003), (10006, 10003, 10110, 400, 0, '0010-00010003', 2, 3, '2025-02-10', 1, 10003),
  (10006, 10003, 10110, 400, 0, '0010-00010003', 3, 3, '2025-03-10', 1, 10003), (10006, 10003, 10105, 0, 1200, '0010-00010003', 0, 0, NULL, 1, 10003),
  (10006, 10002, 10110, 1000, 0, '0010-00010004', 1, 1, '2025-01-10', 1, 0), (10006, 10002, 10105, 0, 1000, '0010-00010004', 0, 0, NULL, 1, 0),
  (10007, 10003, 10110, 0, 400, '0010-00010003', 1, 3, '2025-01-10', 1, 10003), (10007, 10003, 10106, 400, 0, '0010-00010003', 0, 0, NULL, 1, 10003);

-- Presales: two TVs and a refinancing by the salesman to client 10001 on 20 January, ten
-- blenders to the wholesaler on 5 February.
INSERT INTO prefactura (id, nro_prefactura, fecha, entidad_id, usuario_id, sucursal_id) VALUES
  (10001, 'P-10001', '2025-01-20', 10001, 10001, 1), (10002, 'P-10002', '2025-02-05', 10002, 1, 1);
INSERT INTO prefactura_linea (prefactura_id, producto_id, servicio_id, descripcion, cantidad, precio, iva) VALUES
  (10001, 10001, 0, 'TV 32 REP', 2, 150, 21), (10001, 0, 10001, 'REFINANCIACION REP', 1, 100, 21), (10002, 10003, 0, 'LICUADORA REP', 10, 30, 10.5);

-- Tasks: three of the salesman's in January (two finished), one of the administrator's in February.
INSERT INTO tarea (fecha_hora, fecha_hora_tarea, descripcion, usuario_id_registro, usuario_id_responsable, estado) VALUES
  ('2025-01-02 09:00:00', '2025-01-05 09:00:00', 'Visitar cliente', 1, 10001, 'FINALIZADA'), ('2025-01-02 09:00:00', '2025-01-12 09:00:00', 'Cobrar cuota', 1, 10001, 'FINALIZADA'),
  ('2025-01-02 09:00:00', '2025-01-20 09:00:00', 'Entregar pedido', 1, 10001, 'INICIADA'), ('2025-02-01 09:00:00', '2025-02-03 09:00:00', 'Llamar proveedor', 1, 1, 'FINALIZADA');

-- Resellers' commissions: 10% on the TV, 5% on the mattress.
INSERT INTO comision (id, descripcion, periodo, porcentaje) VALUES (10001, 'REVENDEDOR TV', 'REVENDEDOR', 10), (10002, 'REVENDEDOR COLCHONES', 'REVENDEDOR', 5);
INSERT INTO comision_producto (comision_id, producto_id) VALUES (10001, 10001), (10002, 10002);

-- Stock and branch. A second branch; sectors and depots (DEPOSITO CENTRAL and SALON
-- DE VENTAS of the session branch for transfers, DEPOSITO INVENTARIO for stock counts, a
-- RESERVADO one that holds no stock, DEPOSITO NORTE of the other branch); products with bar and
-- supplier codes and their price components; stock units with the movements that place them;
-- a remito each way between the branches, one to a client and a transfer between depots; two
-- sales of the branch; a supplier's order waiting to be authorised.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (11001, 'CLIENTE STOCK', 'CARLOS', '31100110', ''),
  (11002, 'MUTUAL EJEMPLO', 'SUCURSAL NORTE', '', '30712345671'),
  (11003, 'ACME SA', '', '', '30711000115');
INSERT INTO sucursal (id, nombre, nro, entidad_id, empresa_id) VALUES (11002, 'SUCURSAL NORTE', 2, 11002, 1);
INSERT INTO cliente (entidad_id) VALUES (11001);
INSERT INTO cliente_categoria (id, categoria, descripcion) VALUES (11001, 'CLIENTES STOCK', '');
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (11001, 11001);

INSERT INTO sector (id, nombre, sucursal_id) VALUES
  (11001, 'DEPOSITOS', 1), (11002, 'SALON', 1), (11003, 'DEPOSITOS NORTE', 11002);
INSERT INTO deposito (id, nombre, descripcion, sucursal_id, sector_id, nro_deposito, tipo) VALUES
  (11001, 'DEPOSITO CENTRAL', 'Depósito de la casa central', 1, 11001, 1, ''),
  (11002, 'SALON DE VENTAS', 'Salón de la casa central', 1, 11002, 2, ''),
  (11003, 'DEPOSITO NORTE', 'Depósito de la sucursal norte', 11002, 11003, 1, ''),
  (11004, 'RESERVADOS CENTRAL', 'Vendido sin entregar', 1, 11001, 3, 'RESERVADO'),
  (11005, 'DEPOSITO INVENTARIO', 'Depósito de control', 1, 11001, 4, '');

INSERT INTO marca (id, descripcion) VALUES (11001, 'ACME');
INSERT INTO rubro (id, descripcion, rubro_padre_id) VALUES (11001, 'ELECTRO', 0);
INSERT INTO producto (id, descripcion, cod_bar, cod_bar_proveedor, marca_id, rubro_id) VALUES
  (11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 11001, 11001),
  (11002, 'LICUADORA', '7791100110028', 'PRV-LIC', 11001, 11001),
  (11003, 'PAVA ELECTRICA', '7791100110035', 'PRV-PAV', 11001, 11001),
  (11004, 'CAFETERA', '7791100110042', 'PRV-CAF', 11001, 11001),
  (11005, 'MICROONDAS', '7791100110059', 'PRV-MIC', 11001, 11001),
  (11006, 'HELADERA', '7791100110066', 'PRV-HEL', 11001, 11001);

INSERT INTO tipo_producto_calculo (id, tipo) VALUES
  (11001, 'IVA'), (11002, 'COSTO BRUTO'), (11003, 'UTILIDAD'), (11004, 'PRECIO VENTA'), (11005, 'MAYORISTA');
INSERT INTO producto_calculo (id, producto_id, tipo_producto_calculo_id, empresa_id, importe, fechahora) VALUES
  (11001, 11001, 11002, 1, 10000, '2026-12-01 09:00:00'), (11002, 11001, 11004, 1, 18000, '2026-12-01 09:00:00'),
  (11003, 11002, 11002, 1, 20000, '2026-12-01 09:00:00'), (11004, 11002, 11004, 1, 36000, '2026-12-01 09:00:00'),
  (11005, 11003, 11004, 1, 15000, '2026-12-01 09:00:00'), (11006, 11004, 11004, 1, 25000, '2026-12-01 09:00:00'),
  (11007, 11005, 11002, 1, 50000, '2026-12-01 09:00:00'), (11008, 11005, 11003, 1, 50, '2026-12-01 09:00:00'),
  (11009, 11005, 11001, 1, 21, '2026-12-01 09:00:00'), (11010, 11005, 11004, 1, 90000, '2026-12-01 09:00:00'),
  (11011, 11006, 11002, 1, 300000, '2026-12-01 09:00:00'), (11012, 11006, 11003, 1, 40, '2026-12-01 09:00:00');

INSERT INTO producto_stk (id, producto_id, descripcion, cod_bar, cod_bar_proveedor, marca, rubro_id, precio, costo, utilidad) VALUES
  (11001, 11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 'ACME', 11001, 18000, 10000, 80),
  (11002, 11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 'ACME', 11001, 18000, 10000, 80),
  (11003, 11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 'ACME', 11001, 18000, 10000, 80),
  (11004, 11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 'ACME', 11001, 18000, 10000, 80),
  (11005, 11002, 'LICUADORA', '7791100110028', 'PRV-LIC', 'ACME', 11001, 36000, 20000, 80),
  (11006, 11002, 'LICUADORA', '7791100110028', 'PRV-LIC', 'ACME', 11001, 36000, 20000, 80),
  (11007, 11002, 'LICUADORA', '7791100110028', 'PRV-LIC', 'ACME', 11001, 36000, 20000, 80),
  (11008, 11003, 'PAVA ELECTRICA', '7791100110035', 'PRV-PAV', 'ACME', 11001, 15000, 8000, 87.5),
  (11009, 11003, 'PAVA ELECTRICA', '7791100110035', 'PRV-PAV', 'ACME', 11001, 15000, 8000, 87.5),
  (11010, 11003, 'PAVA ELECTRICA', '7791100110035', 'PRV-PAV', 'ACME', 11001, 15000, 8000, 87.5),
  (11011, 11004, 'CAFETERA', '7791100110042', 'PRV-CAF', 'ACME', 11001, 25000, 14000, 78.57),
  (11012, 11004, 'CAFETERA', '7791100110042', 'PRV-CAF', 'ACME', 11001, 25000, 14000, 78.57),
  (11013, 11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 'ACME', 11001, 18000, 10000, 80),
  (11014, 11002, 'LICUADORA', '7791100110028', 'PRV-LIC', 'ACME', 11001, 36000, 20000, 80),
  (11015, 11003, 'PAVA ELECTRICA', '7791100110035', 'PRV-PAV', 'ACME', 11001, 15000, 8000, 87.5),
  (11016, 11001, 'TOSTADORA', '7791100110011', 'PRV-TOS', 'ACME', 11001, 18000, 10000, 80),
  (11017, 11004, 'CAFETERA', '7791100110042', 'PRV-CAF', 'ACME', 11001, 25000, 14000, 78.57),
  (11018, 11004, 'CAFETERA', '7791100110042', 'PRV-CAF', 'ACME', 11001, 25000, 14000, 78.57);

INSERT IGNORE INTO movimiento_estado (id, nombre, tipo) VALUES (1, 'INGRESO', 'INGRESO');
INSERT INTO movimiento_estado (id, nombre, tipo) VALUES
  (11001, 'REPOSICION EGRESO', 'EGRESO'), (11002, 'REPOSICION INGRESO', 'INGRESO'),
  (11003, 'REMITO EGRESO', 'EGRESO'), (11004, 'REMITO INGRESO', 'INGRESO'), (11005, 'VENTA', 'EGRESO');
-- Every unit comes into its first depot; then the remitos and sales move some of them.
INSERT INTO movimiento (producto_stk_id, deposito_id, movimiento_estado_id, estado, usuario_id, remito_id, factura_id, fechahora)
  SELECT id, CASE WHEN id IN (11007, 11014) THEN 11003 WHEN id BETWEEN 11008 AND 11012 THEN 11005 ELSE 11001 END,
         1, 'INGRESO', 1, 0, 0, '2026-12-01 09:00:00' FROM producto_stk WHERE id BETWEEN 11001 AND 11018;
INSERT INTO movimiento (producto_stk_id, deposito_id, movimiento_estado_id, estado, usuario_id, remito_id, factura_id, fechahora) VALUES
  (11013, 11001, 11003, 'EGRESO', 1, 11001, 0, '2026-12-10 10:00:00'), (11013, 11003, 11004, 'INGRESO', 1, 11001, 0, '2026-12-10 10:00:01'),
  (11014, 11003, 11003, 'EGRESO', 1, 11002, 0, '2026-12-10 11:00:00'), (11014, 11001, 11004, 'INGRESO', 1, 11002, 0, '2026-12-10 11:00:01'),
  (11015, 11001, 11003, 'EGRESO', 1, 11003, 0, '2026-12-10 12:00:00'),
  (11016, 11001, 11001, 'EGRESO', 1, 11004, 0, '2026-12-10 13:00:00'), (11016, 11002, 11002, 'INGRESO', 1, 11004, 0, '2026-12-10 13:00:01'),
  (11017, 11001, 11005, 'EGRESO', 1, 0, 11001, '2026-12-12 10:00:00'), (11018, 11001, 11005, 'EGRESO', 1, 0, 11002, '2026-12-12 11:00:00');

INSERT INTO remito (id, num_remito, fechahora, entregado, observaciones, sucursal_origen_id, sucursal_destino_id, entidad_destino_id, usuario_id) VALUES
  (11001, '0001-00000001', '2026-12-10 10:00:00', NULL, 'Envío a la sucursal norte', 1, 11002, 0, 1),
  (11002, '0002-00000001', '2026-12-10 11:00:00', '2026-12-10 18:00:00', 'Devolución de la sucursal norte', 11002, 1, 0, 1),
  (11003, '0001-00000002', '2026-12-10 12:00:00', NULL, 'Entrega a domicilio', 1, 0, 11001, 1),
  (11004, '0001-00000001', '2026-12-10 13:00:00', '2026-12-10 13:00:00', 'Reposición del salón', 1, 1, 0, 1);
INSERT INTO remito_linea (remito_id, producto_id, producto_stk_id, deposito_origen_id, deposito_destino_id, cantidad, descripcion) VALUES
  (11001, 11001, 11013, 11001, 11003, 1, 'TOSTADORA'),
  (11002, 11002, 11014, 11003, 11001, 1, 'LICUADORA'),
  (11003, 11003, 11015, 11001, 0, 1, 'PAVA ELECTRICA'),
  (11004, 11001, 11016, 11001, 11002, 1, 'TOSTADORA');

INSERT INTO factura (id, nro_factura, tipo, tipo_factura, fecha, entidad_id, usuario_id, sucursal_id) VALUES
  (11001, '0001-00011001', 'B', 'VENTA', '2026-12-12', 11001, 1, 1),
  (11002, '0001-00011002', 'B', 'VENTA', '2026-12-12', 11001, 1, 1);
INSERT INTO factura_linea (factura_id, producto_id, producto_stk_id, deposito_id, descripcion, cod_bar, cantidad, precio, iva) VALUES
  (11001, 11004, 11017, 11001, 'CAFETERA', '7791100110042', 1, 25000, 21),
  (11002, 11004, 11018, 11001, 'CAFETERA', '7791100110042', 1, 25000, 21);
INSERT INTO pago (factura_id, forma_pago_id, importe) VALUES (11001, 1, 25000), (11002, 1, 25000);

INSERT INTO proveedor (id, entidad_id, razon_social, codigo) VALUES (11001, 11003, 'ACME SA', '110');
INSERT INTO orden_compra (id, nro_orden, proveedor_id, fecha, importe, autorizada) VALUES (11001, '0001-00011001', 11001, '2026-12-11', 120000, 0);
INSERT IGNORE INTO permiso (nombre, descripcion, grupo) VALUES ('FrmAutorizarOrdenesCompraNuevo', '', 'FORMULARIOS'), ('FrmRemitoCantidad', '', 'FORMULARIOS');
INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, p.id FROM permiso p
  WHERE p.nombre IN ('FrmAutorizarOrdenesCompraNuevo', 'FrmRemitoCantidad') AND NOT EXISTS (SELECT 1 FROM rol_permiso rp WHERE rp.rol_id = 1 AND rp.permiso_id = p.id);

-- Clients and sales.
-- Accounts of a sale: cash, cards to collect, sales and the VAT on them; the parameters name them.
INSERT INTO cuenta (id, codigo, descripcion, madre_id, cta_cte) VALUES
  (12001, '1.1.1.01', 'CAJA', 0, 0),
  (12002, '1.1.3.01', 'TARJETAS DE CREDITO A COBRAR', 0, 0),
  (12003, '4.1.1.01', 'VENTAS', 0, 0),
  (12004, '2.1.4.01', 'IVA DEBITO FISCAL', 0, 0),
  (12005, '1.1.4.90', 'CUENTA CORRIENTE CLIENTES', 0, 12005);
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id) VALUES
  (12001, 'TARJETA DE CREDITO', 'TARJETA', 12002),
  (12002, 'CTA CTE CLIENTES', 'CTA CTE', 12005);
INSERT INTO parametro (nombre, valor, descripcion, sucursal_id, acceso, grupo) VALUES
  ('CUENTA CAJA', '12001', 'Cuenta de las ventas cobradas con una forma de pago sin cuenta propia', 0, 2, 'CONTABLE'),
  ('CUENTA VENTAS', '12003', 'Cuenta de las ventas', 0, 2, 'CONTABLE'),
  ('CUENTA IVA DEBITO FISCAL', '12004', 'Cuenta del IVA de las ventas', 0, 2, 'CONTABLE'),
  ('DEPOSITO RESERVADOS', '12002', 'Identificador del depósito donde se colocan los productos de stock reservados por una orden de entrega', 1, 0, ''),
  ('SERVICIO SENA', '12001', 'Id del servicio con que se cobran las señas', 0, 0, ''),
  ('ID CATEGORIA MAYORISTA', '12001', 'Id de la categoria que corresponde a los mayoristas', 0, 0, ''),
  ('USA WEBSERVICE FOTOS', '0', 'Si las fotos se guardan en un webservice en vez de la BD.', 0, 2, 'IMAGENES'),
  ('FE_URL_WSFE', 'https://127.0.0.1/wsfev1/service.asmx', 'Direccion del servicio de factura electronica', 0, 2, 'FACTURA ELECTRONICA');

-- Points of sale: the counter's, the pending-print one whose invoices get renumbered when
-- printed, the preprinted forms' and the electronic one (its CAE from the authority).
INSERT INTO pto_vta (id, nro, nombre, sucursal_id, conciliado, adicionales) VALUES
  (12001, 2, 'MOSTRADOR', 1, 1, 'TIPO_FACTURA=FC'),
  (12002, 99, 'PENDIENTES DE IMPRESION', 1, 1, 'TIPO_FACTURA=P'),
  (12003, 5, 'FACTURA ELECTRONICA', 1, 1, 'TIPO_FACTURA=E\nPTO_VTA_FISCAL=5\nFE_WEBSERVICE=1'),
  (12004, 3, 'FORMULARIOS PREIMPRESOS', 1, 1, 'TIPO_FACTURA=FC\nOBSERVACIONES=1');
INSERT INTO estado (id, nombre) VALUES (12001, 'ACTIVO');
INSERT INTO comunicacion_estado (id, nombre) VALUES (12001, 'INICIADA'), (12002, 'FINALIZADA');
INSERT INTO planes_financiacion (id, empresa_id, nombre, cuota, interes) VALUES (12001, 1, 'CONTADO', 1, 0), (12002, 1, '3 CUOTAS', 3, 10);
INSERT INTO servicio (id, descripcion, tipo, iva, cuenta_id) VALUES (12001, 'SEÑA', 'SENA', 0, 0), (12002, 'REFINANCIACION DE DEUDA', 'REFINANCIACION', 0, 0);
-- The adjustment line that FrmFacturaCliente adds for a gap between payments and total (SERVICIO_SALDO_VARIABLE_DIFERENCIA).
INSERT INTO servicio (id, descripcion, tipo, iva, cuenta_id) VALUES (1, 'AJUSTE POR DIFERENCIA', 'AJUSTE', 0, 0);
INSERT INTO cliente_categoria (id, categoria, descripcion, padre_id) VALUES
  (12001, 'MAYORISTA', 'MAY', 0), (12002, 'MINORISTA', 'MIN', 0), (12003, 'LIBRERIAS', 'LIB', 12001);
INSERT INTO hobbie (id, nombre, fecha_celebracion) VALUES (12001, 'LECTURA', '23/04');

-- Stock: a depot for sales and the one that keeps what is sold and picked up later.
INSERT INTO deposito (id, nombre, nro_deposito, sucursal_id, tipo) VALUES (12001, 'DEPOSITO CENTRAL', 1, 1, 'VENTA'), (12002, 'RESERVADOS', 51, 1, 'RESERVADO');
INSERT INTO rubro (id, descripcion, rubro_padre_id) VALUES (12001, 'LIBROS', 0), (12002, 'NOVELAS', 12001), (12003, 'PAPELERIA', 0);
INSERT INTO producto (id, descripcion, cod_bar, rubro_id) VALUES
  (12001, 'LIBRO DE COCINA', '7790000120011', 12001), (12002, 'NOVELA POLICIAL', '7790000120028', 12002), (12003, 'CUADERNO', '7790000120035', 12003);
INSERT INTO movimiento_estado (id, nombre, tipo) VALUES (12001, 'INGRESO', 'INGRESO');
INSERT INTO producto_stk (id, producto_id, precio, costo) VALUES
  (12001, 12001, 1000, 600), (12002, 12001, 1000, 600), (12003, 12002, 500, 300), (12004, 12002, 500, 300), (12005, 12003, 200, 100);
INSERT INTO movimiento (fechahora, movimiento_estado_id, estado, producto_stk_id, deposito_id, usuario_id)
SELECT '2026-09-01 09:00:00', 12001, 'INGRESO', id, 12001, 1 FROM producto_stk WHERE id BETWEEN 12001 AND 12005;

-- Promotions in force: on a product, on a category (and its subcategories), on an invoice's
-- total, and one for a client only.
INSERT INTO promocion (id, descripcion, fecha_inicio, fecha_fin, empresa_id) VALUES
  (12001, 'PROMO LIBROS', '2020-01-01', '2099-12-31', 1), (12002, 'PAGO CONTADO', '2020-01-01', '2099-12-31', 1), (12003, 'PROMO VENCIDA', '2020-01-01', '2020-12-31', 1);
INSERT INTO promocion_linea (id, promocion_id, producto_id, rubro_id, entidad_id, descripcion, tipo, descuento) VALUES
  (12001, 12001, 12001, 0, 0, '10% LIBRO DE COCINA', 'PORCENTAJE', 10),
  (12002, 12001, 0, 12001, 0, '5% EN LIBROS', 'PORCENTAJE', 5),
  (12003, 12002, 0, 0, 0, 'DESCUENTO PAGO CONTADO', 'IMPORTE', 100),
  (12004, 12002, 0, 0, 12001, '3% CLIENTE MAYORISTA', 'PORCENTAJE', 3),
  (12005, 12003, 12001, 0, 0, '20% VENCIDO', 'PORCENTAJE', 20);

-- Clients with their categories, phones, mails and bank accounts.
INSERT INTO entidad (id, apellido, nombre, tipo_documento, nro_documento, cuil, domicilio, localidad_id, iva) VALUES
  (12001, 'LIBRERIA DEL CENTRO', 'SRL', 'CUIT', '', '33712001009', 'SARMIENTO 250', 1, 'RESPONSABLE INSCRIPTO'),
  (12002, 'FERNANDEZ', 'LUCIA', 'DNI', '28120002', '27281200025', 'MORENO 1200', 1, 'CONSUMIDOR FINAL'),
  (12003, 'GARCIA', 'MARTIN', 'DNI', '30120003', '20301200030', 'ITALIA 75', 2, 'CONSUMIDOR FINAL');
INSERT INTO cliente (entidad_id, estado_id, legajo) VALUES (12001, 12001, 'L-12001'), (12002, 12001, 'L-12002'), (12003, 12001, 'L-12003');
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (12001, 12001), (12001, 12003), (12002, 12002), (12003, 12002);
INSERT INTO telefono (entidad_id, cod_area, numero, tipo) VALUES (12001, '362', '4412001', 'FIJO'), (12002, '362', '154412002', 'CELULAR');
INSERT INTO mail (entidad_id, mail) VALUES (12001, 'ventas@libreriadelcentro.example'), (12002, 'lucia.fernandez@example.com');
INSERT INTO entidad_cuenta (entidad_id, cbu, tipo, banco_id) SELECT 12002, '3110001811000012002001', 'CA', id FROM banco WHERE codigo = '311';

-- Invoices waiting to be printed at the pending point of sale (each paid in cash).
INSERT INTO proceso (id, operacion, comprobante, observacion, fechahora, sucursal_id, usuario_id) VALUES
  (12001, 'FACTURACION VENTA', 'Fc B 0099-00000001', '', '2026-10-05 10:00:00', 1, 1),
  (12002, 'FACTURACION VENTA', 'Fc B 0099-00000002', '', '2026-10-05 11:00:00', 1, 1),
  (12003, 'FACTURACION VENTA', 'Fc B 0099-00000003', '', '2026-10-05 12:00:00', 1, 1);
INSERT INTO factura (id, nro_factura, tipo, tipo_factura, fecha, entidad_id, usuario_id, sucursal_id, pto_vta_id, proceso_id, conciliado, observacion) VALUES
  (12001, '0099-00000001', 'B', 'VENTA', '2026-10-05', 12002, 1, 1, 12002, 12001, 1, 'ENTREGAR POR LA TARDE'),
  (12002, '0099-00000002', 'B', 'VENTA', '2026-10-05', 12003, 1, 1, 12002, 12002, 1, ''),
  (12003, '0099-00000003', 'B', 'VENTA', '2026-10-05', 12002, 1, 1, 12002, 12003, 1, '');
INSERT INTO factura_linea (factura_id, producto_id, cantidad, descripcion, precio, iva) VALUES
  (12001, 12003, 2, 'CUADERNO', 100, 21), (12001, 12002, 1, 'NOVELA POLICIAL', 400, 21),
  (12002, 12003, 1, 'CUADERNO', 100, 21), (12003, 12001, 1, 'LIBRO DE COCINA', 1000, 21);
INSERT INTO pago (factura_id, forma_pago_id, importe) VALUES (12001, 1, 726), (12002, 1, 121), (12003, 1, 1210);
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, vencimiento, sucursal_id, conciliado, factura_id) VALUES
  (12001, 12002, 12001, 726, 0, '0099-00000001', '2026-10-05', 1, 1, 12001), (12001, 12002, 12004, 0, 126, '0099-00000001', '2026-10-05', 1, 1, 12001),
  (12001, 12002, 12003, 0, 600, '0099-00000001', '2026-10-05', 1, 1, 12001),
  (12002, 12003, 12001, 121, 0, '0099-00000002', '2026-10-05', 1, 1, 12002), (12002, 12003, 12004, 0, 21, '0099-00000002', '2026-10-05', 1, 1, 12002),
  (12002, 12003, 12003, 0, 100, '0099-00000002', '2026-10-05', 1, 1, 12002),
  (12003, 12002, 12001, 1210, 0, '0099-00000003', '2026-10-05', 1, 1, 12003), (12003, 12002, 12004, 0, 210, '0099-00000003', '2026-10-05', 1, 1, 12003),
  (12003, 12002, 12003, 0, 1000, '0099-00000003', '2026-10-05', 1, 1, 12003);
INSERT INTO permiso (nombre, descripcion, grupo) VALUES ('ANULAR FACTURA', 'Anular facturas de venta', 'PERMISOS');
INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, id FROM permiso WHERE nombre = 'ANULAR FACTURA';


-- Members and sales screens.
-- The country of the provinces; professions, occupations, sources and characteristics a member
-- is given; the members' category (shown in the member's screen).
INSERT INTO pais (id, nombre) VALUES (13001, 'ARGENTINA'), (13002, 'PARAGUAY');
UPDATE provincia SET pais_id = 13001 WHERE pais_id = 0;
INSERT INTO profesion (id, profesion) VALUES (13001, 'SIN ESPECIFICAR'), (13002, 'DOCENTE');
INSERT INTO ocupacion (id, ocupacion) VALUES (13001, 'SIN ESPECIFICAR'), (13002, 'EMPLEADO');
INSERT INTO fuente (id, tipo, nombre) VALUES (13001, 'PUBLICIDAD', 'RADIO'), (13002, 'RECOMENDACION', 'OTRO SOCIO');
INSERT INTO caracteristica (id, nombre, tipo) VALUES
  (13001, 'CELIAQUIA', 'DIAGNOSTICO'), (13002, 'DIABETES', 'DIAGNOSTICO'), (13003, 'LECTURA', 'CLIENTE.INTERESES'), (13004, 'DEPORTES', 'CLIENTE.INTERESES');
INSERT INTO cliente_categoria (id, categoria, descripcion, padre_id) VALUES (13001, 'SOCIO ACTIVO', 'SA', 0);
INSERT INTO parametro (nombre, valor, descripcion, sucursal_id, acceso, grupo) VALUES
  ('MOSTRAR_CATEGORIA_CLIENTE', 'SI', 'Indica si muestra categorias para seleccionar al cliente', 0, 0, ''),
  ('MERCADOPAGO CAJA QR', 'CAJA-13001', 'Caja QR de MercadoPago de la sucursal', 1, 1, 'VENTA'),
  ('MERCADOPAGO ESPERA PAGO', '2', 'Segundos que se espera el pago de una orden QR', 0, 0, 'VENTA'),
  ('MESES LIMITE PARA COMPROBANTE', '1', 'Meses hacia atras que puede tener la fecha de un comprobante', 0, 0, 'VENTA'),
  ('USA RETIRO POSTERIOR', '1', 'Para habilitar la opción de Retiro Posterior en una FC', 0, 0, '');

-- The counter's vendor: a user whose entity has its id, in the branch, with a role that sells to
-- every client category and the sales depot to sell from.
INSERT INTO entidad (id, apellido, nombre, nro_documento) VALUES (13001, 'VENDEDOR', 'PEDRO', '13000001');
INSERT INTO usuario (id, entidad_id, usuario, nombre, apellido, activo) VALUES (13001, 13001, 'pvendedor', 'PEDRO', 'VENDEDOR', 1);
INSERT INTO rol (id, nombre, adicionales) VALUES (13001, 'VENDEDOR MOSTRADOR', 'PERMISOS=VENDEDOR\nes_vendedor=1\nfiltrar_categoria_cliente=1,2,3,12001,12002,12003,13001');
INSERT INTO usuario_rol (usuario_id, rol_id) VALUES (13001, 13001);
INSERT INTO usuario_sucursal (id, usuario_id, sucursal_id) VALUES (13001, 13001, 1);
INSERT INTO deposito_entidad (id, deposito_id, entidad_id) VALUES (13001, 12001, 13001);

-- The counter's payment methods (cash, MercadoPago QR and PAGOTIC), the invoice type (FC) of the
-- point of sale that numbers its invoices (TIPO_FACTURA=FC) and the accounts the sale is posted on.
INSERT INTO cuenta (id, codigo, descripcion, madre_id, cta_cte) VALUES (13001, '1.1.3.13', 'MERCADOPAGO A COBRAR', 0, 0), (13002, '1.1.3.14', 'PAGOTIC A COBRAR', 0, 0);
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id, aplicable, orden, adicionales) VALUES
  (13001, 'EFECTIVO MOSTRADOR', 'EFECTIVO', 12001, 'CLIENTE', 1, 'comprobante=FACTURA'),
  (13002, 'MERCADOPAGO QR', 'MERCADOPAGO QR', 13001, 'CLIENTE', 2, 'comprobante=FACTURA'),
  (13003, 'TRANSFERENCIA', 'TRANSFERENCIA', 11210003, 'CLIENTE', 3, 'comprobante=FACTURA'),
  (13004, 'PAGOTIC', 'PAGOTIC', 13002, 'CLIENTE', 4, 'comprobante=FACTURA');
INSERT INTO forma_pago_sucursal (forma_pago_id, sucursal_id) VALUES (13001, 1), (13002, 1), (13003, 1), (13004, 1);
INSERT INTO tipo_factura (id, nombre) VALUES (13001, 'FC');
UPDATE pto_vta SET tipo_factura_id = 13001 WHERE id = 12001;
INSERT INTO retencion (id, nombre) VALUES (13001, 'RETENCION IIBB');

-- Products sold at the members' counter, with their sale price and VAT, and two stock units each
-- in the vendor's depot.
INSERT INTO producto (id, descripcion, cod_bar, rubro_id) VALUES (13001, 'AGENDA DEL SOCIO', '7790000130011', 12003), (13002, 'LIBRO DEL SOCIO', '7790000130028', 12003);
INSERT INTO producto_calculo (producto_id, tipo_producto_calculo_id, empresa_id, importe, fechahora) VALUES
  (13001, 11004, 1, 1000, '2026-01-01 09:00:00'), (13001, 11001, 1, 21, '2026-01-01 09:00:00'),
  (13002, 11004, 1, 1000, '2026-01-01 09:00:00'), (13002, 11001, 1, 21, '2026-01-01 09:00:00');
INSERT INTO producto_stk (id, producto_id, descripcion, precio, costo) VALUES
  (13001, 13001, 'AGENDA DEL SOCIO', 1000, 600), (13002, 13001, 'AGENDA DEL SOCIO', 1000, 600), (13003, 13002, 'LIBRO DEL SOCIO', 1000, 600), (13004, 13002, 'LIBRO DEL SOCIO', 1000, 600);
INSERT INTO movimiento (fechahora, movimiento_estado_id, estado, producto_stk_id, deposito_id, usuario_id)
SELECT '2026-01-01 09:00:00', 12001, 'INGRESO', id, 12001, 1 FROM producto_stk WHERE id BETWEEN 13001 AND 13004;
-- A promotion on the members' diary: 5% off.
INSERT INTO promocion (id, descripcion, fecha_inicio, fecha_fin, empresa_id) VALUES (13001, 'PROMO SOCIOS', '2020-01-01', '2099-12-31', 1);
INSERT INTO promocion_linea (id, promocion_id, producto_id, rubro_id, entidad_id, descripcion, tipo, descuento) VALUES (13001, 13001, 13001, 0, 0, '5% AGENDA DEL SOCIO', 'PORCENTAJE', 5);
-- A member of the counter's (category SOCIO ACTIVO) whom the sales tests invoice.
INSERT INTO entidad (id, apellido, nombre, tipo_documento, nro_documento, domicilio, localidad_id) VALUES (13002, 'SOCIO', 'DE PRUEBA', 'D.N.I.', '13000002', 'BELGRANO 13', 1);
INSERT INTO cliente (entidad_id, estado_id) VALUES (13002, 12001);
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (13002, 13001);

-- The bank-debit screen (FrmConvenio)
-- Its own agreements, each payment method with the id of its account, on a point of sale whose
-- forma_pago extra offers them: Corrientes DA by its name; Nacion Inteligente, Columbia (a
-- spreadsheet), Patagonia split in lots, a credit card and the finance company (account 11410031)
-- by FORMATO_BANCO, and one that has no file. The search offers the client categories of
-- CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO (1 and 2, not 3).
INSERT INTO cuenta (id, codigo, descripcion, madre_id, cta_cte) VALUES
  (14001, '14001', 'CONVENIO BCO CORRIENTES DA (ARCHIVOS)', 11410000, 14001),
  (14002, '14002', 'CONVENIO BCO NACION INTELIGENTE (ARCHIVOS)', 11410000, 14002),
  (14003, '14003', 'CONVENIO BANCO COLUMBIA (ARCHIVOS)', 11410000, 14003),
  (14004, '14004', 'CONVENIO BCO PATAGONIA LOTES (ARCHIVOS)', 11410000, 14004),
  (14005, '14005', 'CONVENIO TARJETA CREDITO (ARCHIVOS)', 11410000, 14005),
  (14006, '14006', 'CONVENIO FINANCIERA (ARCHIVOS)', 11410000, 14006),
  (14007, '14007', 'CONVENIO OTRO BANCO (ARCHIVOS)', 11410000, 14007);
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id, adicionales) VALUES
  (14001, 'BCO CTES DA', 'CTA CTE', 14001, ''),
  (14002, 'NACION INTELIGENTE ARCHIVOS', 'CTA CTE', 14002, 'FORMATO_BANCO=BCO. NACION INTELIGENTE'),
  (14003, 'COLUMBIA ARCHIVOS', 'CTA CTE', 14003, 'FORMATO_BANCO=BANCO COLUMBIA'),
  (14004, 'PATAGONIA LOTES ARCHIVOS', 'CTA CTE', 14004, 'FORMATO_BANCO=BCO PATAGONIA\nGENERA_ARCHIVO_POR_LOTES=1'),
  (14005, 'TARJETA CREDITO ARCHIVOS', 'CTA CTE', 14005, 'FORMATO_BANCO=CABAL CREDITO DEBITO'),
  (14006, 'FINANCIERA ARCHIVOS', 'CTA CTE', 14006, 'FORMATO_BANCO=11410031'),
  (14007, 'OTRO BANCO ARCHIVOS', 'CTA CTE', 14007, '');
INSERT INTO pto_vta (id, nro, nombre, sucursal_id, conciliado, adicionales) VALUES
  (14001, 14, 'CONVENIOS BANCARIOS', 1, 1, 'forma_pago=14001,14002,14003,14004,14005,14006,14007');
INSERT INTO parametro (nombre, valor, descripcion) VALUES
  ('CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO', '1,2', 'IDS DE CATEGORIAS DE CLIENTE (SEPARADOS POR COMA) PARA FILTRAR LA GENERACION DEL ARCHIVO DEL BANCO');

-- Members: on Corrientes DA ARIAS (category 1), BRAVO (2), CORIA (3, never offered) and DUARTE (1,
-- paid 2500 ahead: a credit balance); ESPINDOLA at Nacion; FLORES at Columbia and GIMENEZ without a
-- CBU; HERRERA at Patagonia; IBARRA on the card, without its number yet; JUAREZ at the finance
-- company; KRAUSE at a bank without a file. Each bought in three monthly instalments of 1000 from
-- 2026-11-10.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil, domicilio, localidad_id) VALUES
  (14001, 'ARIAS', 'ANA', '40140001', '27401400015', 'SAN MARTIN 1', 2),
  (14002, 'BRAVO', 'BRUNO', '40140002', '20401400029', 'SAN MARTIN 2', 2),
  (14003, 'CORIA', 'CELIA', '40140003', '27401400031', 'SAN MARTIN 3', 2),
  (14004, 'DUARTE', 'DIEGO', '40140004', '20401400045', 'SAN MARTIN 4', 2),
  (14005, 'ESPINDOLA', 'EVA', '40140005', '27401400058', 'SAN MARTIN 5', 1),
  (14006, 'FLORES', 'FABIO', '40140006', '20401400061', 'SAN MARTIN 6', 1),
  (14007, 'GIMENEZ', 'GLORIA', '40140007', '27401400074', 'SAN MARTIN 7', 1),
  (14008, 'HERRERA', 'HUGO', '40140008', '20401400088', 'SAN MARTIN 8', 1),
  (14009, 'IBARRA', 'INES', '40140009', '27401400090', 'SAN MARTIN 9', 1),
  (14010, 'JUAREZ', 'JULIO', '40140010', '23401400109', 'SAN MARTIN 10', 1),
  (14011, 'KRAUSE', 'KARINA', '40140011', '27401400112', 'SAN MARTIN 11', 1);
INSERT INTO cliente (id, entidad_id) SELECT id, id FROM entidad WHERE id BETWEEN 14001 AND 14011;
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES
  (14001, 1), (14002, 2), (14003, 3), (14004, 1), (14005, 1), (14006, 2), (14007, 1), (14008, 1), (14009, 2), (14010, 1), (14011, 1);
INSERT INTO entidad_cuenta (entidad_id, cbu, tipo) VALUES
  (14001, '0940099310000014000011', 'CA'), (14002, '0940099310000014000022', 'CA'), (14003, '0940099310000014000033', 'CA'),
  (14004, '0940099310000014000044', 'CA'), (14005, '0110599510000014000055', 'CA'), (14006, '3890001710000014000066', 'CA'),
  (14008, '0340123410000014000088', 'CA'), (14010, '0720001710000014000100', 'CA');
UPDATE entidad_cuenta ec JOIN banco b ON b.codigo = LEFT(ec.cbu, 3) SET ec.banco_id = b.id WHERE ec.entidad_id BETWEEN 14001 AND 14999;
INSERT INTO proceso (id, operacion, comprobante, observacion, fechahora, sucursal_id, usuario_id)
SELECT id, 'FACTURACION VENTA', '', 'Ventas de ejemplo (archivos de debito)', '2026-10-20 10:00:00', 1, 1 FROM entidad WHERE id BETWEEN 14001 AND 14011;
INSERT INTO factura (id, nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id, proceso_id)
SELECT id, CONCAT('0014-', LPAD(id, 8, '0')), 'B', '2026-10-20', id, 1, 1, id FROM entidad WHERE id BETWEEN 14001 AND 14011;
INSERT INTO pago (id, factura_id, forma_pago_id, importe) VALUES
  (14001, 14001, 14001, 3000), (14002, 14002, 14001, 3000), (14003, 14003, 14001, 3000), (14004, 14004, 14001, 3000), (14005, 14005, 14002, 3000),
  (14006, 14006, 14003, 3000), (14007, 14007, 14003, 3000), (14008, 14008, 14004, 3000), (14009, 14009, 14005, 3000), (14010, 14010, 14006, 3000),
  (14011, 14011, 14007, 3000);
INSERT INTO pago_ctacte (pago_id, proceso_id, comprobante) VALUES (14009, 14009, '');
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, forma_pago_id)
SELECT f.proceso_id, f.entidad_id, p.forma_pago_id, 1000, 0, f.nro_factura, c.n, 3, DATE_ADD('2026-11-10', INTERVAL c.n - 1 MONTH), 1, p.forma_pago_id
FROM factura f JOIN pago p ON p.factura_id = f.id JOIN (SELECT 1 AS n UNION SELECT 2 UNION SELECT 3) c WHERE f.id BETWEEN 14001 AND 14011;
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, forma_pago_id)
VALUES (14004, 14004, 14001, 0, 2500, '', 0, 0, '2026-10-30', 1, 14001);

-- The client hub. A client (15001) with a sale on a bank-debit agreement in three
-- instalments (the first debited by the bank, the second paid in part by a receipt), a cash
-- sale, an open prefactura, an agenda entry and a contract; a second agreement for changing it;
-- a supervisor (password 1234) who authorizes what the session's user may not do; a salesman.
INSERT INTO cuenta (id, codigo, descripcion, madre_id, cta_cte) VALUES
  (15001, '15001', 'CONVENIO BANCO DE CORRIENTES CLIENTES', 0, 15001), (15002, '15002', 'CONVENIO BANCO NACION CLIENTES', 0, 15002);
INSERT INTO forma_pago (id, nombre, tipo, cuenta_id, aplicable, adicionales) VALUES
  (15001, 'CONVENIO BCO CORRIENTES', 'CTA CTE', 15001, 'CLIENTE', 'comprobante=FACTURA\ncodigo_banco=094'),
  (15002, 'CONVENIO BCO NACION', 'CTA CTE', 15002, 'CLIENTE', 'comprobante=FACTURA\ncodigo_banco=011');
INSERT INTO entidad (id, apellido, nombre, tipo_documento, nro_documento, cuil, domicilio, localidad_id, iva) VALUES
  (15001, 'SOSA', 'ROBERTO', 'DNI', '25150001', '20251500011', 'JUNIN 150', 1, 'CONSUMIDOR FINAL'),
  (15002, 'SOSA', 'MARIA', 'DNI', '27150002', '27271500020', 'JUNIN 150', 1, 'CONSUMIDOR FINAL');
INSERT INTO cliente (id, entidad_id, sucursal_id, legajo) VALUES (15001, 15001, 1, 'L-15001');
INSERT INTO entidad_cuenta (entidad_id, cbu, tipo, banco_id) SELECT 15001, '0110150030015000150011', 'CA', id FROM banco WHERE codigo = '011';
INSERT INTO relacion (entidad_id_Origen, entidad_id_Destino, relacion) VALUES (15001, 15002, 'CONYUGE');
INSERT INTO proceso (id, operacion, comprobante, observacion, fechahora, sucursal_id, usuario_id) VALUES
  (15001, 'FACTURACION VENTA', 'Fc C 0002-00015001', '', '2026-10-20 10:00:00', 1, 1),
  (15002, 'LIQUIDACION BANCARIA', '', '', '2026-11-02 09:00:00', 1, 1),
  (15003, 'COBRANZA', '0002-00015001', '', '2026-11-10 11:00:00', 1, 1),
  (15004, 'FACTURACION VENTA', 'Fc C 0002-00015002', '', '2026-11-05 12:00:00', 1, 1);
INSERT INTO factura (id, nro_factura, tipo, tipo_factura, fecha, entidad_id, usuario_id, sucursal_id, pto_vta_id, proceso_id, conciliado) VALUES
  (15001, '0002-00015001', 'C', 'VENTA', '2026-10-20', 15001, 1, 1, 12001, 15001, 1),
  (15002, '0002-00015002', 'C', 'VENTA', '2026-11-05', 15001, 1, 1, 12001, 15004, 1);
INSERT INTO factura_linea (factura_id, producto_id, cantidad, descripcion, precio, iva) VALUES
  (15001, 12001, 1, 'LIBRO DE COCINA', 3000, 0), (15002, 12003, 1, 'CUADERNO', 200, 0);
INSERT INTO pago (id, factura_id, forma_pago_id, importe) VALUES (15001, 15001, 15001, 3000), (15002, 15002, 1, 200);
INSERT INTO pago_ctacte (pago_id, proceso_id, cuotas, vencimiento) VALUES (15001, 15001, 3, '2026-10-31');
INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, conciliado, factura_id, forma_pago_id) VALUES
  (15001, 15001, 15001, 1000, 0, '0002-00015001', 1, 3, '2026-10-31', 1, 1, 15001, 15001),
  (15001, 15001, 15001, 1000, 0, '0002-00015001', 2, 3, '2026-11-30', 1, 1, 15001, 15001),
  (15001, 15001, 15001, 1000, 0, '0002-00015001', 3, 3, '2026-12-31', 1, 1, 15001, 15001),
  (15001, 15001, 12003, 0, 3000, '0002-00015001', 0, 0, '2026-10-20', 1, 1, 15001, 0),
  (15002, 15001, 15001, 0, 1000, '0002-00015001', 1, 3, '2026-10-31', 1, 1, 0, 0),
  (15002, 15001, 12001, 1000, 0, '0002-00015001', 0, 0, '2026-11-02', 1, 1, 0, 0),
  (15003, 15001, 15001, 0, 400, '0002-00015001', 2, 0, '2026-11-10', 1, 1, 0, 0),
  (15003, 15001, 12001, 400, 0, '0002-00015001', 0, 0, '2026-11-10', 1, 1, 0, 0),
  (15004, 15001, 12001, 200, 0, '0002-00015002', 0, 0, '2026-11-05', 1, 1, 15002, 1),
  (15004, 15001, 12003, 0, 200, '0002-00015002', 0, 0, '2026-11-05', 1, 1, 15002, 0);
INSERT INTO recibo (id, nro_recibo, fechahora, sucursal_id, usuario_id, cliente_id, pto_vta_id, proceso_id, tipo, tipo_recibo, conciliado) VALUES
  (15001, '0002-00015001', '2026-11-10 11:00:00', 1, 1, 15001, 12001, 15003, 'X', 'COBRANZA', 1);
INSERT INTO recibo_linea (recibo_id, entidad_id, cuenta_id, comprobante, cuota, importe) VALUES (15001, 15001, 15001, '0002-00015001', 2, 400);
INSERT INTO pago (factura_id, recibo_id, forma_pago_id, importe) VALUES (0, 15001, 1, 400);
INSERT INTO prefactura (id, nro_prefactura, fecha, entidad_id, usuario_id, sucursal_id, pto_vta_id, tipo, tipo_factura, conciliado) VALUES
  (15001, '0001-00015001', '2026-12-01', 15001, 1, 1, 12001, 'X', 'VENTA', 1);
INSERT INTO prefactura_linea (prefactura_id, producto_id, cantidad, descripcion, precio) VALUES (15001, 12002, 1, 'NOVELA POLICIAL', 500);
INSERT INTO comunicacion_cat (id, nombre, tipo) VALUES (15001, 'LLAMADA DEL SOCIO', 'CLIENTE'), (15002, 'LLAMADA A SOCIO', 'CLIENTE');
INSERT INTO motivo (id, nombre, padre_id, tipo) VALUES (15001, 'CONSULTA', 0, ''), (15002, 'RECLAMO', 0, ''), (15003, 'ENTREGA', 15002, '');
INSERT INTO comunicacion (id, entidad_id, comunicacion_cat_id, comunicacion_estado_id, fecha_hora) VALUES (15001, 15001, 15001, 12001, '2026-12-02 10:00:00');
INSERT INTO comunicacion_linea (comunicacion_id, entidad_id, usuario_id, motivo_id, fechahora, observaciones, valoracion) VALUES
  (15001, 15001, 1, 15001, '2026-12-02 10:00:00', 'Consulta por el saldo de su cuenta', '2');
INSERT INTO contrato (entidad_id, descripcion, fecha_inicio, importe) VALUES (15001, 'PLATAFORMA DE CURSOS', '2026-09-01', 150);
INSERT INTO usuario (id, usuario, nombre, apellido, activo, clave) VALUES
  (15001, 'supervisor', 'SILVIA', 'SUPERVISORA', 1, '7110eda4d09e062aa5e4a390b0a572ac0d2c0220'),
  (15002, 'vendedor15', 'VALENTIN', 'VENDEDOR', 1, '');
INSERT INTO rol (id, nombre, adicionales) VALUES (15001, 'SUPERVISION', ''), (15002, 'VENDEDOR SALON', 'PERMISOS=VENDEDOR\nes_vendedor=1\nfiltrar_categoria_cliente=12002');
INSERT INTO deposito_entidad (deposito_id, entidad_id) VALUES (12001, 15002);
INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (15001, 12002);
INSERT INTO usuario_rol (usuario_id, rol_id) VALUES (15001, 15001), (15002, 15002);
INSERT INTO usuario_sucursal (usuario_id, sucursal_id) VALUES (15001, 1), (15002, 1);
INSERT INTO permiso (nombre, descripcion, grupo) VALUES
  ('MODIFICAR_VENDEDOR_FACTURA_VENTA', 'Permite modificar vendedor a una factura venta registrada', 'PERMISOS'),
  ('EXPORTAR_EXCEL_RECIBOS', 'Permite exportar a Excel los recibos con su forma de pagos registrados', 'PERMISOS'),
  ('EXPORTAR_EXCEL_FACTURA_VENTA', 'Permite exportar a Excel las facturas de ventas registradas', 'PERMISOS'),
  ('REPORTE ASIENTO CONTABLE', 'Habilita a ver el asiento contable de una operación.', 'PERMISOS'),
  ('FrmAdmOrdenesEntega', '', 'FORMULARIOS'), ('FrmAdmRemitosCliente', '', 'FORMULARIOS'), ('FrmContrato', '', 'FORMULARIOS'), ('FrmNotaCDBelvitix', '', 'FORMULARIOS');
INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 15001, id FROM permiso WHERE nombre IN ('MODIFICAR_VENDEDOR_FACTURA_VENTA', 'EXPORTAR_EXCEL_RECIBOS', 'EXPORTAR_EXCEL_FACTURA_VENTA');
INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, id FROM permiso WHERE nombre IN ('REPORTE ASIENTO CONTABLE', 'FrmAdmOrdenesEntega', 'FrmAdmRemitosCliente', 'FrmContrato', 'FrmNotaCDBelvitix');
