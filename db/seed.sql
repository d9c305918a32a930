-- The rows that the program needs to start: a company, a branch, the session user
-- (My.Settings UsuarioId = 1, SucursalId = 1) and its role with the permissions that the
-- jobs ask for. Each screen's permission is named as its class.

INSERT INTO empresa (id, razonsocial, cuit, marca, condicion_iva) VALUES
  (1, 'MUTUAL EJEMPLO', '30-71234567-8', 'EJEMPLO', 'EXENTO');

INSERT INTO sucursal (id, nombre, nro, entidad_id, empresa_id) VALUES
  (1, 'CASA CENTRAL', 1, NULL, 1);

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
  ('FrmCobranzas', '', 'FORMULARIOS');

INSERT INTO rol_permiso (rol_id, permiso_id) SELECT 1, id FROM permiso;
