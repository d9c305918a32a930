-- The rows that the program needs to start: a company, a branch, the session user
-- (My.Settings UsuarioId = 1, SucursalId = 1) and its role with the permissions that the
-- jobs ask for. Each screen's permission is named as its class.

INSERT INTO empresa (id, razonsocial, cuit, marca, condicion_iva) VALUES
  (1, 'MUTUAL EJEMPLO', '30712345678', 'EJEMPLO', 'EXENTO');

INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (1, 'MUTUAL EJEMPLO', 'CASA CENTRAL', '', '30712345678');

INSERT INTO sucursal (id, nombre, nro, entidad_id, empresa_id) VALUES
  (1, 'CASA CENTRAL', 1, 1, 1);

INSERT INTO usuario (id, entidad_id, usuario, nombre, apellido, activo, superusuario) VALUES
  (1, NULL, 'admin', 'Ana', 'Administradora', 1, 0);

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
  (3, 'GOMEZ', 'MARIA', '27333444', '27273334441'),
  (4, 'LOPEZ', 'CARLOS', '23555666', '20235556669'),
  (5, 'DIAZ', 'ANA', '30777888', '27307778885');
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
  (6, 'RUIZ', 'PEDRO', '25111222', '20251112223', 'JUNIN 120', 2),
  (7, 'SOSA', 'LAURA', '26222333', '27262223334', 'SALTA 45', 1),
  (8, 'ACOSTA', 'JORGE', '28333444', '20283334449', 'MITRE 300', 1),
  (9, 'BENITEZ', 'ROSA', '29444555', '27294445552', 'LAPRIDA 77', 2),
  (10, 'ROMERO', 'LUIS', '31555666', '20315556661', 'PELLEGRINI 900', 1),
  (11, 'MEDINA', 'SILVIA', '32666777', '27326667776', 'BELGRANO 15', 1);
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

-- Issue 11: stock and branch. A second branch; sectors and depots (DEPOSITO CENTRAL and SALON
-- DE VENTAS of the session branch for transfers, DEPOSITO INVENTARIO for stock counts, a
-- RESERVADO one that holds no stock, DEPOSITO NORTE of the other branch); products with bar and
-- supplier codes and their price components; stock units with the movements that place them;
-- a remito each way between the branches, one to a client and a transfer between depots; two
-- sales of the branch; a supplier's order waiting to be authorised.
INSERT INTO entidad (id, apellido, nombre, nro_documento, cuil) VALUES
  (11001, 'CLIENTE STOCK', 'CARLOS', '31100110', ''),
  (11002, 'MUTUAL EJEMPLO', 'SUCURSAL NORTE', '', '30712345678'),
  (11003, 'ACME SA', '', '', '30711000119');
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
INSERT INTO factura_linea (factura_id, producto_stk_id, deposito_id, descripcion, cod_bar, cantidad, precio, iva) VALUES
  (11001, 11017, 11001, 'CAFETERA', '7791100110042', 1, 25000, 21),
  (11002, 11018, 11001, 'CAFETERA', '7791100110042', 1, 25000, 21);
INSERT INTO pago (factura_id, forma_pago_id, importe) VALUES (11001, 1, 25000), (11002, 1, 25000);

INSERT INTO proveedor (id, entidad_id, razon_social, codigo) VALUES (11001, 11003, 'ACME SA', '110');
INSERT INTO orden_compra (id, nro_orden, proveedor_id, fecha, importe, autorizada) VALUES (11001, '0001-00011001', 11001, '2026-12-11', 120000, 0);
INSERT IGNORE INTO permiso (nombre, descripcion, grupo) VALUES ('FrmAutorizarOrdenesCompraNuevo', '', 'FORMULARIOS'), ('FrmRemitoCantidad', '', 'FORMULARIOS');
INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, p.id FROM permiso p
  WHERE p.nombre IN ('FrmAutorizarOrdenesCompraNuevo', 'FrmRemitoCantidad') AND NOT EXISTS (SELECT 1 FROM rol_permiso rp WHERE rp.rol_id = 1 AND rp.permiso_id = p.id);
