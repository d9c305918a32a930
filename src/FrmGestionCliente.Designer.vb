Partial Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tabGestion = New System.Windows.Forms.TabControl()
        Me.tbpVentas = New System.Windows.Forms.TabPage()
        Me.foto = New System.Windows.Forms.PictureBox()
        Me.splitVentaPrefactura = New System.Windows.Forms.SplitContainer()
        Me.splitVentas = New System.Windows.Forms.SplitContainer()
        Me.gbxComprobantes = New System.Windows.Forms.GroupBox()
        Me.dgvFacturas = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRemito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.totalDataGridView = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEstado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPago = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCuotas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCuotaImporte = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDeuda = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaUltCobro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUltLiq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFacRendiRpta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLegajo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UsuarioNombre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SucursalNombre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCAE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.observacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAdicionales = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gbxLineasCompras = New System.Windows.Forms.GroupBox()
        Me.dgvFacturaLineas = New System.Windows.Forms.DataGridView()
        Me.Cantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.codBarra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFacLinProdStkIds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDepositoOriginalFl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Precio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bonificacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IVA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.producto_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.trabajo_orden_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.promocion_linea_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.producto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEsComboFacturaLinea = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.splitPrefactura = New System.Windows.Forms.SplitContainer()
        Me.gbxPrefactura = New System.Windows.Forms.GroupBox()
        Me.dgvPrefactura = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSucursal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRegistro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrefModificaciones = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPagoPrefactura = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTarea = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColConciliado = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colObservaciones = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRemitoImpreso = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gbxPrefacturaLinea = New System.Windows.Forms.GroupBox()
        Me.dgvPrefacturaLineas = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPrefLinProdStkIds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.deposito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDepositoOriginal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEsComboPreFactura = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpDesdeVenta = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dtpHastaVenta = New System.Windows.Forms.DateTimePicker()
        Me.btnBuscarCompra = New System.Windows.Forms.Button()
        Me.chkPrefacturaAnuladas = New System.Windows.Forms.CheckBox()
        Me.btnExportarExcelFacturas = New System.Windows.Forms.Button()
        Me.tsFactura = New System.Windows.Forms.ToolStrip()
        Me.btnPrefactura = New System.Windows.Forms.ToolStripButton()
        Me.tsdFactura = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnAgregarFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarFacturaPrueba = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarPrefactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFacturaMayorista = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFacturaMay = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFacturaPruebaMay = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotaCreditoConcepto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotaDebitoConcepto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotaCreditoConceptoPrueba = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotaDebitoConceptoPrueba = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarConvenioPorLote = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCorregirPagosFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.tstpModificarCuotas = New System.Windows.Forms.ToolStrip()
        Me.toolModificarCuotas = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnModificarCuotasConciliadas = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarCuotasPrueba = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbpCuenta = New System.Windows.Forms.TabPage()
        Me.rvCuenta = New Telerik.ReportViewer.WinForms.ReportViewer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpDesdeCuenta = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpHastaCuenta = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxTipoEstdoCuenta = New System.Windows.Forms.ComboBox()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.cbxEmpresa = New System.Windows.Forms.ComboBox()
        Me.btnBuscarCuenta = New System.Windows.Forms.Button()
        Me.tbpRecibos = New System.Windows.Forms.TabPage()
        Me.splitRecibos = New System.Windows.Forms.SplitContainer()
        Me.gbxRecibo = New System.Windows.Forms.GroupBox()
        Me.dgvRecibos = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCobrador = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.anulado = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.splitReciboDetalle = New System.Windows.Forms.SplitContainer()
        Me.gbxReciboLn = New System.Windows.Forms.GroupBox()
        Me.dgvReciboLinea = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gbxReciboPagos = New System.Windows.Forms.GroupBox()
        Me.dgvPagosRecibo = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtpDesdeRecibo = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpHastaRecibo = New System.Windows.Forms.DateTimePicker()
        Me.btnBuscarRecibo = New System.Windows.Forms.Button()
        Me.btnExportarExcelRecibos = New System.Windows.Forms.Button()
        Me.tsRecibo = New System.Windows.Forms.ToolStrip()
        Me.tsbRecibo = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnNuevoRecibo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNuevoReciboPrueba = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbpComunicaciones = New System.Windows.Forms.TabPage()
        Me.spcComunicaciones = New System.Windows.Forms.SplitContainer()
        Me.dgvComunicacion = New System.Windows.Forms.DataGridView()
        Me.Fecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Inicia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Categoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Estado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpComDesde = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpComHasta = New System.Windows.Forms.DateTimePicker()
        Me.pbxComAnt = New System.Windows.Forms.PictureBox()
        Me.pbxComSig = New System.Windows.Forms.PictureBox()
        Me.btnComBuscar = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtContenidoCom = New System.Windows.Forms.TextBox()
        Me.btnComNueva = New System.Windows.Forms.Button()
        Me.spcDialogos = New System.Windows.Forms.SplitContainer()
        Me.pnlDialogos = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnResponder = New System.Windows.Forms.Button()
        Me.pnlResponder = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbxRespEstado = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbxRespMotivo = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cbxContacto = New System.Windows.Forms.CheckBox()
        Me.btnRespBuscar = New System.Windows.Forms.Button()
        Me.lblRespEntidad = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.pbxStar1 = New System.Windows.Forms.PictureBox()
        Me.pbxStar2 = New System.Windows.Forms.PictureBox()
        Me.pbxStar3 = New System.Windows.Forms.PictureBox()
        Me.pbxStar4 = New System.Windows.Forms.PictureBox()
        Me.lklCrearTarea = New System.Windows.Forms.LinkLabel()
        Me.lklVerTareas = New System.Windows.Forms.LinkLabel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtRespObservac = New System.Windows.Forms.TextBox()
        Me.btnRespEnviar = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnModificarCliente = New System.Windows.Forms.Button()
        Me.lblComproPlataforma = New System.Windows.Forms.Label()
        Me.tablaSaldos = New System.Windows.Forms.TableLayoutPanel()
        Me.tablaSaldos2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCtaCte = New System.Windows.Forms.Label()
        Me.lblSenia = New System.Windows.Forms.Label()
        Me.lblCredFav = New System.Windows.Forms.Label()
        Me.lblCtaCteValor = New System.Windows.Forms.Label()
        Me.lblSeniaValor = New System.Windows.Forms.Label()
        Me.lblCredFavorValor = New System.Windows.Forms.Label()
        Me.lblSumaCuotas = New System.Windows.Forms.Label()
        Me.cmsFacturas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnVerCuentaComprobante = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVerCuentaComprobantesN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNotaCredito = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotaDeCréditoPorConcepto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNotaDeDébito = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAnularFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReasiento = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnModificarConvenio = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnificarConvenioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRevertirCuotas = New System.Windows.Forms.ToolStripMenuItem()
        Me.MostrarLosMesesSiguientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarTarjeta = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarFormaPago = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnModifLegajo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificarFechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificarVendedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarTipoFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificarNumeroDeFacturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarObservaciones = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnImprimirFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirChequera = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnImprimirRemito = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirRemitoSinValor = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirRemitoFactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFacturaLineas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnFLVerAgrupacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFLCambiarIDProdStk = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPrefactura = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnFacturarPrefactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFacturarPrefacturaPrueba = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnModificarPrefactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnularPrefactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarPrefactura = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnImprimirRemitoPF = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirRemitoSVPF = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImprimirRemitoPrefacturaModificaciones = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsPrefacturaLinea = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnPrefLinVerAgrupacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRecibos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CobranzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnularRecibo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarRecibo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReImprimirReciboToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsRemitos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnEntregado = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReimprimirRemito = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsReimprimirPresup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnReimprimirPresupuesto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabGestion.SuspendLayout()
        Me.tbpVentas.SuspendLayout()
        CType(Me.foto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitVentaPrefactura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitVentaPrefactura.Panel1.SuspendLayout()
        Me.splitVentaPrefactura.Panel2.SuspendLayout()
        Me.splitVentaPrefactura.SuspendLayout()
        CType(Me.splitVentas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitVentas.Panel1.SuspendLayout()
        Me.splitVentas.Panel2.SuspendLayout()
        Me.splitVentas.SuspendLayout()
        Me.gbxComprobantes.SuspendLayout()
        CType(Me.dgvFacturas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxLineasCompras.SuspendLayout()
        CType(Me.dgvFacturaLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitPrefactura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitPrefactura.Panel1.SuspendLayout()
        Me.splitPrefactura.Panel2.SuspendLayout()
        Me.splitPrefactura.SuspendLayout()
        Me.gbxPrefactura.SuspendLayout()
        CType(Me.dgvPrefactura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxPrefacturaLinea.SuspendLayout()
        CType(Me.dgvPrefacturaLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.tsFactura.SuspendLayout()
        Me.tstpModificarCuotas.SuspendLayout()
        Me.tbpCuenta.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tbpRecibos.SuspendLayout()
        CType(Me.splitRecibos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitRecibos.Panel1.SuspendLayout()
        Me.splitRecibos.Panel2.SuspendLayout()
        Me.splitRecibos.SuspendLayout()
        Me.gbxRecibo.SuspendLayout()
        CType(Me.dgvRecibos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitReciboDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitReciboDetalle.Panel1.SuspendLayout()
        Me.splitReciboDetalle.Panel2.SuspendLayout()
        Me.splitReciboDetalle.SuspendLayout()
        Me.gbxReciboLn.SuspendLayout()
        CType(Me.dgvReciboLinea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxReciboPagos.SuspendLayout()
        CType(Me.dgvPagosRecibo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.tsRecibo.SuspendLayout()
        Me.tbpComunicaciones.SuspendLayout()
        CType(Me.spcComunicaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcComunicaciones.Panel1.SuspendLayout()
        Me.spcComunicaciones.Panel2.SuspendLayout()
        Me.spcComunicaciones.SuspendLayout()
        CType(Me.dgvComunicacion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.pbxComAnt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxComSig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcDialogos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcDialogos.Panel1.SuspendLayout()
        Me.spcDialogos.Panel2.SuspendLayout()
        Me.spcDialogos.SuspendLayout()
        Me.pnlDialogos.SuspendLayout()
        Me.pnlResponder.SuspendLayout()
        CType(Me.pbxStar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxStar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxStar3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxStar4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tablaSaldos.SuspendLayout()
        Me.tablaSaldos2.SuspendLayout()
        Me.cmsFacturas.SuspendLayout()
        Me.cmsFacturaLineas.SuspendLayout()
        Me.cmsPrefactura.SuspendLayout()
        Me.cmsPrefacturaLinea.SuspendLayout()
        Me.cmsRecibos.SuspendLayout()
        Me.cmsRemitos.SuspendLayout()
        Me.cmsReimprimirPresup.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabGestion
        '
        Me.tabGestion.Controls.Add(Me.tbpVentas)
        Me.tabGestion.Controls.Add(Me.tbpCuenta)
        Me.tabGestion.Controls.Add(Me.tbpRecibos)
        Me.tabGestion.Controls.Add(Me.tbpComunicaciones)
        Me.tabGestion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabGestion.Location = New System.Drawing.Point(0, 64)
        Me.tabGestion.Name = "tabGestion"
        Me.tabGestion.SelectedIndex = 0
        Me.tabGestion.Size = New System.Drawing.Size(1200, 646)
        Me.tabGestion.TabIndex = 0
        '
        'tbpVentas
        '
        Me.tbpVentas.Controls.Add(Me.foto)
        Me.tbpVentas.Controls.Add(Me.splitVentaPrefactura)
        Me.tbpVentas.Controls.Add(Me.GroupBox1)
        Me.tbpVentas.Location = New System.Drawing.Point(4, 22)
        Me.tbpVentas.Name = "tbpVentas"
        Me.tbpVentas.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpVentas.Size = New System.Drawing.Size(1192, 620)
        Me.tbpVentas.Text = "Ventas"
        Me.tbpVentas.UseVisualStyleBackColor = True
        '
        'foto
        '
        Me.foto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.foto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.foto.Location = New System.Drawing.Point(930, 360)
        Me.foto.Name = "foto"
        Me.foto.Size = New System.Drawing.Size(250, 250)
        Me.foto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.foto.TabIndex = 0
        Me.foto.TabStop = False
        Me.foto.Visible = False
        '
        'splitVentaPrefactura
        '
        Me.splitVentaPrefactura.Panel1.Controls.Add(Me.splitVentas)
        Me.splitVentaPrefactura.Panel2.Controls.Add(Me.splitPrefactura)
        Me.splitVentaPrefactura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitVentaPrefactura.Location = New System.Drawing.Point(3, 55)
        Me.splitVentaPrefactura.Name = "splitVentaPrefactura"
        Me.splitVentaPrefactura.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitVentaPrefactura.Size = New System.Drawing.Size(1186, 562)
        Me.splitVentaPrefactura.SplitterDistance = 380
        Me.splitVentaPrefactura.TabIndex = 1
        '
        'splitVentas
        '
        Me.splitVentas.Panel1.Controls.Add(Me.gbxComprobantes)
        Me.splitVentas.Panel2.Controls.Add(Me.gbxLineasCompras)
        Me.splitVentas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitVentas.Location = New System.Drawing.Point(0, 0)
        Me.splitVentas.Name = "splitVentas"
        Me.splitVentas.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitVentas.Size = New System.Drawing.Size(1186, 380)
        Me.splitVentas.SplitterDistance = 200
        Me.splitVentas.TabIndex = 0
        '
        'gbxComprobantes
        '
        Me.gbxComprobantes.Controls.Add(Me.dgvFacturas)
        Me.gbxComprobantes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxComprobantes.Location = New System.Drawing.Point(0, 0)
        Me.gbxComprobantes.Name = "gbxComprobantes"
        Me.gbxComprobantes.Size = New System.Drawing.Size(600, 200)
        Me.gbxComprobantes.TabIndex = 0
        Me.gbxComprobantes.Text = "Comprobantes"
        '
        'dgvFacturas
        '
        Me.dgvFacturas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.colRemito, Me.totalDataGridView, Me.colEstado, Me.colPago, Me.colCuotas, Me.colCuotaImporte, Me.colDeuda, Me.colFechaUltCobro, Me.colUltLiq, Me.colFacRendiRpta, Me.colLegajo, Me.UsuarioNombre, Me.SucursalNombre, Me.colCAE, Me.observacion, Me.colAdicionales})
        Me.dgvFacturas.AllowUserToAddRows = False
        Me.dgvFacturas.AllowUserToDeleteRows = False
        Me.dgvFacturas.AllowUserToResizeRows = False
        Me.dgvFacturas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFacturas.ContextMenuStrip = Me.cmsFacturas
        Me.dgvFacturas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFacturas.Location = New System.Drawing.Point(3, 16)
        Me.dgvFacturas.Name = "dgvFacturas"
        Me.dgvFacturas.ReadOnly = True
        Me.dgvFacturas.RowHeadersVisible = False
        Me.dgvFacturas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFacturas.Size = New System.Drawing.Size(600, 200)
        Me.dgvFacturas.TabIndex = 0
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle1.Format = "d"
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "fecha"
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn5.HeaderText = "Fecha"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 75
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "v_PrefijoTipoNro"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Comprobante"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 130
        '
        'colRemito
        '
        Me.colRemito.DataPropertyName = "vNroRemito"
        Me.colRemito.HeaderText = "Remito"
        Me.colRemito.Name = "colRemito"
        Me.colRemito.ReadOnly = True
        Me.colRemito.Width = 90
        '
        'totalDataGridView
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "C2"
        Me.totalDataGridView.DataPropertyName = "v_TotalFactura"
        Me.totalDataGridView.DefaultCellStyle = DataGridViewCellStyle2
        Me.totalDataGridView.HeaderText = "Total"
        Me.totalDataGridView.Name = "totalDataGridView"
        Me.totalDataGridView.ReadOnly = True
        Me.totalDataGridView.Width = 90
        '
        'colEstado
        '
        Me.colEstado.DataPropertyName = "v_Estado"
        Me.colEstado.HeaderText = "Estado"
        Me.colEstado.Name = "colEstado"
        Me.colEstado.ReadOnly = True
        Me.colEstado.Width = 80
        '
        'colPago
        '
        Me.colPago.DataPropertyName = "v_NombreFormaPago"
        Me.colPago.HeaderText = "Forma de Pago"
        Me.colPago.Name = "colPago"
        Me.colPago.ReadOnly = True
        Me.colPago.Width = 120
        '
        'colCuotas
        '
        Me.colCuotas.DataPropertyName = "v_NroCuotas"
        Me.colCuotas.HeaderText = "Cuotas"
        Me.colCuotas.Name = "colCuotas"
        Me.colCuotas.ReadOnly = True
        Me.colCuotas.Width = 50
        '
        'colCuotaImporte
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "C2"
        Me.colCuotaImporte.DataPropertyName = "v_CuotaImporte"
        Me.colCuotaImporte.DefaultCellStyle = DataGridViewCellStyle3
        Me.colCuotaImporte.HeaderText = "Importe Cuota"
        Me.colCuotaImporte.Name = "colCuotaImporte"
        Me.colCuotaImporte.ReadOnly = True
        Me.colCuotaImporte.Width = 90
        '
        'colDeuda
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "C2"
        Me.colDeuda.DataPropertyName = "v_DeudaTotal"
        Me.colDeuda.DefaultCellStyle = DataGridViewCellStyle4
        Me.colDeuda.HeaderText = "Deuda"
        Me.colDeuda.Name = "colDeuda"
        Me.colDeuda.ReadOnly = True
        Me.colDeuda.Width = 90
        '
        'colFechaUltCobro
        '
        Me.colFechaUltCobro.DataPropertyName = "v_UltCobro"
        Me.colFechaUltCobro.HeaderText = "Últ. Cobro"
        Me.colFechaUltCobro.Name = "colFechaUltCobro"
        Me.colFechaUltCobro.ReadOnly = True
        Me.colFechaUltCobro.Width = 80
        '
        'colUltLiq
        '
        Me.colUltLiq.DataPropertyName = "v_UltLiquidacion"
        Me.colUltLiq.HeaderText = "Últ. Liquidación"
        Me.colUltLiq.Name = "colUltLiq"
        Me.colUltLiq.ReadOnly = True
        Me.colUltLiq.Width = 80
        '
        'colFacRendiRpta
        '
        Me.colFacRendiRpta.DataPropertyName = "v_RendicionRespuesta"
        Me.colFacRendiRpta.HeaderText = "Rta. Rendición"
        Me.colFacRendiRpta.Name = "colFacRendiRpta"
        Me.colFacRendiRpta.ReadOnly = True
        Me.colFacRendiRpta.Width = 120
        '
        'colLegajo
        '
        Me.colLegajo.DataPropertyName = "ticket_proforma"
        Me.colLegajo.HeaderText = "Legajo"
        Me.colLegajo.Name = "colLegajo"
        Me.colLegajo.ReadOnly = True
        Me.colLegajo.Width = 70
        '
        'UsuarioNombre
        '
        Me.UsuarioNombre.DataPropertyName = "UsuarioNombre"
        Me.UsuarioNombre.HeaderText = "Vendedor"
        Me.UsuarioNombre.Name = "UsuarioNombre"
        Me.UsuarioNombre.ReadOnly = True
        Me.UsuarioNombre.Width = 120
        '
        'SucursalNombre
        '
        Me.SucursalNombre.DataPropertyName = "SucursalNombre"
        Me.SucursalNombre.HeaderText = "Sucursal"
        Me.SucursalNombre.Name = "SucursalNombre"
        Me.SucursalNombre.ReadOnly = True
        Me.SucursalNombre.Width = 100
        '
        'colCAE
        '
        Me.colCAE.DataPropertyName = "v_CAE"
        Me.colCAE.HeaderText = "CAE"
        Me.colCAE.Name = "colCAE"
        Me.colCAE.ReadOnly = True
        Me.colCAE.Width = 110
        '
        'observacion
        '
        Me.observacion.DataPropertyName = "observacion"
        Me.observacion.HeaderText = "Observación"
        Me.observacion.Name = "observacion"
        Me.observacion.ReadOnly = True
        Me.observacion.Width = 200
        '
        'colAdicionales
        '
        Me.colAdicionales.DataPropertyName = "adicionales"
        Me.colAdicionales.HeaderText = "Adicionales"
        Me.colAdicionales.Name = "colAdicionales"
        Me.colAdicionales.ReadOnly = True
        Me.colAdicionales.Visible = False
        Me.colAdicionales.Width = 100
        '
        'gbxLineasCompras
        '
        Me.gbxLineasCompras.Controls.Add(Me.dgvFacturaLineas)
        Me.gbxLineasCompras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxLineasCompras.Location = New System.Drawing.Point(0, 0)
        Me.gbxLineasCompras.Name = "gbxLineasCompras"
        Me.gbxLineasCompras.Size = New System.Drawing.Size(600, 200)
        Me.gbxLineasCompras.TabIndex = 1
        Me.gbxLineasCompras.Text = "Items de la Factura Nro: "
        '
        'dgvFacturaLineas
        '
        Me.dgvFacturaLineas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Cantidad, Me.codBarra, Me.colFacLinProdStkIds, Me.descripcion, Me.colDepositoOriginalFl, Me.Precio, Me.SubTotal, Me.bonificacion, Me.IVA, Me.producto_id, Me.trabajo_orden_id, Me.promocion_linea_id, Me.producto, Me.colEsComboFacturaLinea})
        Me.dgvFacturaLineas.AllowUserToAddRows = False
        Me.dgvFacturaLineas.AllowUserToDeleteRows = False
        Me.dgvFacturaLineas.AllowUserToResizeRows = False
        Me.dgvFacturaLineas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFacturaLineas.ContextMenuStrip = Me.cmsFacturaLineas
        Me.dgvFacturaLineas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFacturaLineas.Location = New System.Drawing.Point(3, 16)
        Me.dgvFacturaLineas.Name = "dgvFacturaLineas"
        Me.dgvFacturaLineas.ReadOnly = True
        Me.dgvFacturaLineas.RowHeadersVisible = False
        Me.dgvFacturaLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFacturaLineas.Size = New System.Drawing.Size(600, 200)
        Me.dgvFacturaLineas.TabIndex = 0
        '
        'Cantidad
        '
        Me.Cantidad.DataPropertyName = "cant"
        Me.Cantidad.HeaderText = "#"
        Me.Cantidad.Name = "Cantidad"
        Me.Cantidad.ReadOnly = True
        Me.Cantidad.Width = 40
        '
        'codBarra
        '
        Me.codBarra.DataPropertyName = "cod_bar"
        Me.codBarra.HeaderText = "Código"
        Me.codBarra.Name = "codBarra"
        Me.codBarra.ReadOnly = True
        Me.codBarra.Width = 100
        '
        'colFacLinProdStkIds
        '
        Me.colFacLinProdStkIds.DataPropertyName = "vProductoStkIDs"
        Me.colFacLinProdStkIds.HeaderText = "ID"
        Me.colFacLinProdStkIds.Name = "colFacLinProdStkIds"
        Me.colFacLinProdStkIds.ReadOnly = True
        Me.colFacLinProdStkIds.Width = 80
        '
        'descripcion
        '
        Me.descripcion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.descripcion.DataPropertyName = "descripcion"
        Me.descripcion.HeaderText = "Descripción"
        Me.descripcion.MinimumWidth = 150
        Me.descripcion.Name = "descripcion"
        Me.descripcion.ReadOnly = True
        '
        'colDepositoOriginalFl
        '
        Me.colDepositoOriginalFl.DataPropertyName = "DepositoOriginal"
        Me.colDepositoOriginalFl.HeaderText = "Depósito"
        Me.colDepositoOriginalFl.Name = "colDepositoOriginalFl"
        Me.colDepositoOriginalFl.ReadOnly = True
        Me.colDepositoOriginalFl.Width = 100
        '
        'Precio
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "C2"
        Me.Precio.DataPropertyName = "precio"
        Me.Precio.DefaultCellStyle = DataGridViewCellStyle5
        Me.Precio.HeaderText = "Precio"
        Me.Precio.Name = "Precio"
        Me.Precio.ReadOnly = True
        Me.Precio.Width = 80
        '
        'SubTotal
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "C2"
        Me.SubTotal.DataPropertyName = "v_Subtotal"
        Me.SubTotal.DefaultCellStyle = DataGridViewCellStyle6
        Me.SubTotal.HeaderText = "Sub Total"
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.ReadOnly = True
        Me.SubTotal.Width = 80
        '
        'bonificacion
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "C2"
        Me.bonificacion.DataPropertyName = "bonificacion"
        Me.bonificacion.DefaultCellStyle = DataGridViewCellStyle7
        Me.bonificacion.HeaderText = "Bonif."
        Me.bonificacion.Name = "bonificacion"
        Me.bonificacion.ReadOnly = True
        Me.bonificacion.Width = 70
        '
        'IVA
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "C2"
        Me.IVA.DataPropertyName = "vImporteIva"
        Me.IVA.DefaultCellStyle = DataGridViewCellStyle8
        Me.IVA.HeaderText = "I.V.A."
        Me.IVA.Name = "IVA"
        Me.IVA.ReadOnly = True
        Me.IVA.Width = 70
        '
        'producto_id
        '
        Me.producto_id.DataPropertyName = "producto_id"
        Me.producto_id.HeaderText = "producto_id"
        Me.producto_id.Name = "producto_id"
        Me.producto_id.ReadOnly = True
        Me.producto_id.Visible = False
        '
        'trabajo_orden_id
        '
        Me.trabajo_orden_id.DataPropertyName = "trabajo_orden_id"
        Me.trabajo_orden_id.HeaderText = "trabajo_orden_id"
        Me.trabajo_orden_id.Name = "trabajo_orden_id"
        Me.trabajo_orden_id.ReadOnly = True
        Me.trabajo_orden_id.Visible = False
        '
        'promocion_linea_id
        '
        Me.promocion_linea_id.DataPropertyName = "promocion_linea_id"
        Me.promocion_linea_id.HeaderText = "promocion_linea_id"
        Me.promocion_linea_id.Name = "promocion_linea_id"
        Me.promocion_linea_id.ReadOnly = True
        Me.promocion_linea_id.Visible = False
        '
        'producto
        '
        Me.producto.DataPropertyName = "Producto"
        Me.producto.HeaderText = "producto"
        Me.producto.Name = "producto"
        Me.producto.ReadOnly = True
        Me.producto.Visible = False
        '
        'colEsComboFacturaLinea
        '
        Me.colEsComboFacturaLinea.DataPropertyName = "v_EsCombo"
        Me.colEsComboFacturaLinea.HeaderText = "Combo"
        Me.colEsComboFacturaLinea.Name = "colEsComboFacturaLinea"
        Me.colEsComboFacturaLinea.ReadOnly = True
        Me.colEsComboFacturaLinea.Width = 50
        '
        'splitPrefactura
        '
        Me.splitPrefactura.Panel1.Controls.Add(Me.gbxPrefactura)
        Me.splitPrefactura.Panel2.Controls.Add(Me.gbxPrefacturaLinea)
        Me.splitPrefactura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitPrefactura.Location = New System.Drawing.Point(0, 0)
        Me.splitPrefactura.Name = "splitPrefactura"
        Me.splitPrefactura.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.splitPrefactura.Size = New System.Drawing.Size(1186, 178)
        Me.splitPrefactura.SplitterDistance = 640
        Me.splitPrefactura.TabIndex = 1
        '
        'gbxPrefactura
        '
        Me.gbxPrefactura.Controls.Add(Me.dgvPrefactura)
        Me.gbxPrefactura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxPrefactura.Location = New System.Drawing.Point(0, 0)
        Me.gbxPrefactura.Name = "gbxPrefactura"
        Me.gbxPrefactura.Size = New System.Drawing.Size(600, 200)
        Me.gbxPrefactura.TabIndex = 0
        Me.gbxPrefactura.Text = "Prefacturas"
        '
        'dgvPrefactura
        '
        Me.dgvPrefactura.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.colSucursal, Me.ColTotal, Me.colRegistro, Me.colPrefModificaciones, Me.colPagoPrefactura, Me.colTarea, Me.ColConciliado, Me.colObservaciones, Me.colRemitoImpreso})
        Me.dgvPrefactura.AllowUserToAddRows = False
        Me.dgvPrefactura.AllowUserToDeleteRows = False
        Me.dgvPrefactura.AllowUserToResizeRows = False
        Me.dgvPrefactura.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPrefactura.ContextMenuStrip = Me.cmsPrefactura
        Me.dgvPrefactura.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPrefactura.Location = New System.Drawing.Point(3, 16)
        Me.dgvPrefactura.MultiSelect = False
        Me.dgvPrefactura.Name = "dgvPrefactura"
        Me.dgvPrefactura.ReadOnly = True
        Me.dgvPrefactura.RowHeadersVisible = False
        Me.dgvPrefactura.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPrefactura.Size = New System.Drawing.Size(600, 200)
        Me.dgvPrefactura.TabIndex = 0
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle9.Format = "d"
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "fecha"
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn7.HeaderText = "Fecha"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 75
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "v_PrefijoNro"
        Me.DataGridViewTextBoxColumn9.HeaderText = "Nro."
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        Me.DataGridViewTextBoxColumn9.Width = 110
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "ticket_proforma"
        Me.DataGridViewTextBoxColumn10.HeaderText = "Legajo"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Width = 70
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.DataPropertyName = "v_Usuario"
        Me.DataGridViewTextBoxColumn11.HeaderText = "Vendedor"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        Me.DataGridViewTextBoxColumn11.Width = 120
        '
        'colSucursal
        '
        Me.colSucursal.DataPropertyName = "SucursalNombre"
        Me.colSucursal.HeaderText = "Sucursal"
        Me.colSucursal.Name = "colSucursal"
        Me.colSucursal.ReadOnly = True
        Me.colSucursal.Width = 100
        '
        'ColTotal
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Format = "C2"
        Me.ColTotal.DataPropertyName = "v_Total"
        Me.ColTotal.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColTotal.HeaderText = "Total"
        Me.ColTotal.Name = "ColTotal"
        Me.ColTotal.ReadOnly = True
        Me.ColTotal.Width = 90
        '
        'colRegistro
        '
        Me.colRegistro.DataPropertyName = "vRegistro"
        Me.colRegistro.HeaderText = "Registró"
        Me.colRegistro.Name = "colRegistro"
        Me.colRegistro.ReadOnly = True
        Me.colRegistro.Width = 140
        '
        'colPrefModificaciones
        '
        Me.colPrefModificaciones.DataPropertyName = "vModificaciones"
        Me.colPrefModificaciones.HeaderText = "Modificaciones"
        Me.colPrefModificaciones.Name = "colPrefModificaciones"
        Me.colPrefModificaciones.ReadOnly = True
        Me.colPrefModificaciones.Width = 100
        '
        'colPagoPrefactura
        '
        Me.colPagoPrefactura.DataPropertyName = "vDetallePagos"
        Me.colPagoPrefactura.HeaderText = "Pago"
        Me.colPagoPrefactura.Name = "colPagoPrefactura"
        Me.colPagoPrefactura.ReadOnly = True
        Me.colPagoPrefactura.Width = 160
        '
        'colTarea
        '
        Me.colTarea.DataPropertyName = "vTarea"
        Me.colTarea.HeaderText = "Tarea"
        Me.colTarea.Name = "colTarea"
        Me.colTarea.ReadOnly = True
        Me.colTarea.Width = 100
        '
        'ColConciliado
        '
        Me.ColConciliado.DataPropertyName = "conciliado"
        Me.ColConciliado.HeaderText = "Conciliado"
        Me.ColConciliado.Name = "ColConciliado"
        Me.ColConciliado.ReadOnly = True
        Me.ColConciliado.Width = 65
        '
        'colObservaciones
        '
        Me.colObservaciones.DataPropertyName = "observaciones"
        Me.colObservaciones.HeaderText = "Observaciones"
        Me.colObservaciones.Name = "colObservaciones"
        Me.colObservaciones.ReadOnly = True
        Me.colObservaciones.Width = 200
        '
        'colRemitoImpreso
        '
        Me.colRemitoImpreso.DataPropertyName = "vRemitoImpreso"
        Me.colRemitoImpreso.HeaderText = "Remito Impreso"
        Me.colRemitoImpreso.Name = "colRemitoImpreso"
        Me.colRemitoImpreso.ReadOnly = True
        Me.colRemitoImpreso.Width = 90
        '
        'gbxPrefacturaLinea
        '
        Me.gbxPrefacturaLinea.Controls.Add(Me.dgvPrefacturaLineas)
        Me.gbxPrefacturaLinea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxPrefacturaLinea.Location = New System.Drawing.Point(0, 0)
        Me.gbxPrefacturaLinea.Name = "gbxPrefacturaLinea"
        Me.gbxPrefacturaLinea.Size = New System.Drawing.Size(600, 200)
        Me.gbxPrefacturaLinea.TabIndex = 1
        Me.gbxPrefacturaLinea.Text = "Detalle Prefactura"
        '
        'dgvPrefacturaLineas
        '
        Me.dgvPrefacturaLineas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn12, Me.colPrefLinProdStkIds, Me.DataGridViewTextBoxColumn13, Me.deposito, Me.colDepositoOriginal, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.colEsComboPreFactura})
        Me.dgvPrefacturaLineas.AllowUserToAddRows = False
        Me.dgvPrefacturaLineas.AllowUserToDeleteRows = False
        Me.dgvPrefacturaLineas.AllowUserToResizeRows = False
        Me.dgvPrefacturaLineas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPrefacturaLineas.ContextMenuStrip = Me.cmsPrefacturaLinea
        Me.dgvPrefacturaLineas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPrefacturaLineas.Location = New System.Drawing.Point(3, 16)
        Me.dgvPrefacturaLineas.Name = "dgvPrefacturaLineas"
        Me.dgvPrefacturaLineas.ReadOnly = True
        Me.dgvPrefacturaLineas.RowHeadersVisible = False
        Me.dgvPrefacturaLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPrefacturaLineas.Size = New System.Drawing.Size(600, 200)
        Me.dgvPrefacturaLineas.TabIndex = 0
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "cant"
        Me.DataGridViewTextBoxColumn3.HeaderText = "#"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 40
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.DataPropertyName = "cod_bar"
        Me.DataGridViewTextBoxColumn12.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        Me.DataGridViewTextBoxColumn12.Width = 100
        '
        'colPrefLinProdStkIds
        '
        Me.colPrefLinProdStkIds.DataPropertyName = "vProductoStkIDs"
        Me.colPrefLinProdStkIds.HeaderText = "ID"
        Me.colPrefLinProdStkIds.Name = "colPrefLinProdStkIds"
        Me.colPrefLinProdStkIds.ReadOnly = True
        Me.colPrefLinProdStkIds.Width = 80
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "descripcion"
        Me.DataGridViewTextBoxColumn13.HeaderText = "Descripción"
        Me.DataGridViewTextBoxColumn13.MinimumWidth = 150
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        '
        'deposito
        '
        Me.deposito.DataPropertyName = "deposito"
        Me.deposito.HeaderText = "Depósito"
        Me.deposito.Name = "deposito"
        Me.deposito.ReadOnly = True
        Me.deposito.Width = 100
        '
        'colDepositoOriginal
        '
        Me.colDepositoOriginal.DataPropertyName = "DepositoOriginal"
        Me.colDepositoOriginal.HeaderText = "Depósito Original"
        Me.colDepositoOriginal.Name = "colDepositoOriginal"
        Me.colDepositoOriginal.ReadOnly = True
        Me.colDepositoOriginal.Visible = False
        Me.colDepositoOriginal.Width = 100
        '
        'DataGridViewTextBoxColumn14
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "C2"
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "precio"
        Me.DataGridViewTextBoxColumn14.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn14.HeaderText = "Precio"
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        Me.DataGridViewTextBoxColumn14.Width = 80
        '
        'DataGridViewTextBoxColumn24
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "C2"
        Me.DataGridViewTextBoxColumn24.DataPropertyName = "v_Subtotal"
        Me.DataGridViewTextBoxColumn24.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn24.HeaderText = "Sub Total"
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.Width = 80
        '
        'DataGridViewTextBoxColumn16
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "C2"
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "bonificacion"
        Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn16.HeaderText = "Bonif."
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        Me.DataGridViewTextBoxColumn16.Width = 70
        '
        'DataGridViewTextBoxColumn22
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "C2"
        Me.DataGridViewTextBoxColumn22.DataPropertyName = "vImporteIva"
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewTextBoxColumn22.HeaderText = "I.V.A."
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        Me.DataGridViewTextBoxColumn22.Width = 70
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.DataPropertyName = "producto_id"
        Me.DataGridViewTextBoxColumn25.HeaderText = "producto_id"
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        Me.DataGridViewTextBoxColumn25.Visible = False
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.DataPropertyName = "trabajo_orden_id"
        Me.DataGridViewTextBoxColumn26.HeaderText = "trabajo_orden_id"
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.ReadOnly = True
        Me.DataGridViewTextBoxColumn26.Visible = False
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.DataPropertyName = "promocion_linea_id"
        Me.DataGridViewTextBoxColumn27.HeaderText = "promocion_linea_id"
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.ReadOnly = True
        Me.DataGridViewTextBoxColumn27.Visible = False
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.DataPropertyName = "Producto"
        Me.DataGridViewTextBoxColumn28.HeaderText = "producto"
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.ReadOnly = True
        Me.DataGridViewTextBoxColumn28.Visible = False
        '
        'colEsComboPreFactura
        '
        Me.colEsComboPreFactura.DataPropertyName = "v_EsCombo"
        Me.colEsComboPreFactura.HeaderText = "Combo"
        Me.colEsComboPreFactura.Name = "colEsComboPreFactura"
        Me.colEsComboPreFactura.ReadOnly = True
        Me.colEsComboPreFactura.Width = 50
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.dtpDesdeVenta)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.dtpHastaVenta)
        Me.GroupBox1.Controls.Add(Me.btnBuscarCompra)
        Me.GroupBox1.Controls.Add(Me.chkPrefacturaAnuladas)
        Me.GroupBox1.Controls.Add(Me.btnExportarExcelFacturas)
        Me.GroupBox1.Controls.Add(Me.tsFactura)
        Me.GroupBox1.Controls.Add(Me.tstpModificarCuotas)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1186, 52)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.Text = "Búsqueda"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Desde:"
        '
        'dtpDesdeVenta
        '
        Me.dtpDesdeVenta.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDesdeVenta.Location = New System.Drawing.Point(55, 20)
        Me.dtpDesdeVenta.Name = "dtpDesdeVenta"
        Me.dtpDesdeVenta.Size = New System.Drawing.Size(95, 20)
        Me.dtpDesdeVenta.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(160, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Hasta:"
        '
        'dtpHastaVenta
        '
        Me.dtpHastaVenta.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpHastaVenta.Location = New System.Drawing.Point(200, 20)
        Me.dtpHastaVenta.Name = "dtpHastaVenta"
        Me.dtpHastaVenta.Size = New System.Drawing.Size(95, 20)
        Me.dtpHastaVenta.TabIndex = 3
        '
        'btnBuscarCompra
        '
        Me.btnBuscarCompra.Image = Global.base.My.Resources.Resources.buscar
        Me.btnBuscarCompra.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscarCompra.Location = New System.Drawing.Point(305, 17)
        Me.btnBuscarCompra.Name = "btnBuscarCompra"
        Me.btnBuscarCompra.Size = New System.Drawing.Size(85, 25)
        Me.btnBuscarCompra.TabIndex = 4
        Me.btnBuscarCompra.Text = "Buscar"
        Me.btnBuscarCompra.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBuscarCompra.UseVisualStyleBackColor = True
        '
        'chkPrefacturaAnuladas
        '
        Me.chkPrefacturaAnuladas.AutoSize = True
        Me.chkPrefacturaAnuladas.Location = New System.Drawing.Point(400, 22)
        Me.chkPrefacturaAnuladas.Name = "chkPrefacturaAnuladas"
        Me.chkPrefacturaAnuladas.TabIndex = 5
        Me.chkPrefacturaAnuladas.Text = "Ver prefacturas anuladas"
        Me.chkPrefacturaAnuladas.UseVisualStyleBackColor = True
        '
        'btnExportarExcelFacturas
        '
        Me.btnExportarExcelFacturas.Location = New System.Drawing.Point(570, 17)
        Me.btnExportarExcelFacturas.Name = "btnExportarExcelFacturas"
        Me.btnExportarExcelFacturas.Size = New System.Drawing.Size(115, 25)
        Me.btnExportarExcelFacturas.TabIndex = 6
        Me.btnExportarExcelFacturas.Text = "Exportar a Excel"
        Me.btnExportarExcelFacturas.UseVisualStyleBackColor = True
        '
        'tsFactura
        '
        Me.tsFactura.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrefactura, Me.tsdFactura})
        Me.tsFactura.Dock = System.Windows.Forms.DockStyle.None
        Me.tsFactura.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsFactura.Location = New System.Drawing.Point(700, 16)
        Me.tsFactura.Name = "tsFactura"
        Me.tsFactura.Size = New System.Drawing.Size(220, 25)
        Me.tsFactura.TabIndex = 7
        Me.tsFactura.Text = "tsFactura"
        '
        'btnPrefactura
        '
        Me.btnPrefactura.Image = Global.base.My.Resources.Resources.add
        Me.btnPrefactura.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrefactura.Name = "btnPrefactura"
        Me.btnPrefactura.Size = New System.Drawing.Size(85, 22)
        Me.btnPrefactura.Text = "Prefactura"
        '
        'tsdFactura
        '
        Me.tsdFactura.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarFactura, Me.btnAgregarFacturaPrueba, Me.btnAgregarPrefactura, Me.btnFacturaMayorista, Me.btnNotaCreditoConcepto, Me.btnNotaDebitoConcepto, Me.btnNotaCreditoConceptoPrueba, Me.btnNotaDebitoConceptoPrueba, Me.btnModificarConvenioPorLote, Me.btnCorregirPagosFactura})
        Me.tsdFactura.Image = Global.base.My.Resources.Resources.add
        Me.tsdFactura.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsdFactura.Name = "tsdFactura"
        Me.tsdFactura.Size = New System.Drawing.Size(120, 22)
        Me.tsdFactura.Text = "Nueva Factura"
        '
        'btnAgregarFactura
        '
        Me.btnAgregarFactura.Image = Global.base.My.Resources.Resources.add
        Me.btnAgregarFactura.Name = "btnAgregarFactura"
        Me.btnAgregarFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnAgregarFactura.Text = "Factura (F2)"
        '
        'btnAgregarFacturaPrueba
        '
        Me.btnAgregarFacturaPrueba.Name = "btnAgregarFacturaPrueba"
        Me.btnAgregarFacturaPrueba.Size = New System.Drawing.Size(280, 22)
        Me.btnAgregarFacturaPrueba.Text = "Factura (Prueba)"
        '
        'btnAgregarPrefactura
        '
        Me.btnAgregarPrefactura.Image = Global.base.My.Resources.Resources.add
        Me.btnAgregarPrefactura.Name = "btnAgregarPrefactura"
        Me.btnAgregarPrefactura.Size = New System.Drawing.Size(280, 22)
        Me.btnAgregarPrefactura.Text = "Prefactura (F3)"
        '
        'btnFacturaMayorista
        '
        Me.btnFacturaMayorista.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFacturaMay, Me.btnFacturaPruebaMay})
        Me.btnFacturaMayorista.Name = "btnFacturaMayorista"
        Me.btnFacturaMayorista.Size = New System.Drawing.Size(280, 22)
        Me.btnFacturaMayorista.Text = "Factura Mayorista"
        '
        'btnFacturaMay
        '
        Me.btnFacturaMay.Name = "btnFacturaMay"
        Me.btnFacturaMay.Size = New System.Drawing.Size(280, 22)
        Me.btnFacturaMay.Text = "Factura"
        '
        'btnFacturaPruebaMay
        '
        Me.btnFacturaPruebaMay.Name = "btnFacturaPruebaMay"
        Me.btnFacturaPruebaMay.Size = New System.Drawing.Size(280, 22)
        Me.btnFacturaPruebaMay.Text = "Factura (Prueba)"
        '
        'btnNotaCreditoConcepto
        '
        Me.btnNotaCreditoConcepto.Name = "btnNotaCreditoConcepto"
        Me.btnNotaCreditoConcepto.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaCreditoConcepto.Text = "Nota de Crédito por Concepto"
        '
        'btnNotaDebitoConcepto
        '
        Me.btnNotaDebitoConcepto.Name = "btnNotaDebitoConcepto"
        Me.btnNotaDebitoConcepto.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaDebitoConcepto.Text = "Nota de Débito por Concepto"
        '
        'btnNotaCreditoConceptoPrueba
        '
        Me.btnNotaCreditoConceptoPrueba.Name = "btnNotaCreditoConceptoPrueba"
        Me.btnNotaCreditoConceptoPrueba.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaCreditoConceptoPrueba.Text = "Nota de Crédito por Concepto (Prueba)"
        '
        'btnNotaDebitoConceptoPrueba
        '
        Me.btnNotaDebitoConceptoPrueba.Name = "btnNotaDebitoConceptoPrueba"
        Me.btnNotaDebitoConceptoPrueba.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaDebitoConceptoPrueba.Text = "Nota de Débito por Concepto (Prueba)"
        '
        'btnModificarConvenioPorLote
        '
        Me.btnModificarConvenioPorLote.Image = Global.base.My.Resources.Resources.gastos
        Me.btnModificarConvenioPorLote.Name = "btnModificarConvenioPorLote"
        Me.btnModificarConvenioPorLote.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarConvenioPorLote.Text = "Modificar Convenios por Lote"
        '
        'btnCorregirPagosFactura
        '
        Me.btnCorregirPagosFactura.Name = "btnCorregirPagosFactura"
        Me.btnCorregirPagosFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnCorregirPagosFactura.Text = "Corregir Pagos Factura"
        Me.btnCorregirPagosFactura.Visible = False
        '
        'tstpModificarCuotas
        '
        Me.tstpModificarCuotas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolModificarCuotas})
        Me.tstpModificarCuotas.Dock = System.Windows.Forms.DockStyle.None
        Me.tstpModificarCuotas.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tstpModificarCuotas.Location = New System.Drawing.Point(930, 16)
        Me.tstpModificarCuotas.Name = "tstpModificarCuotas"
        Me.tstpModificarCuotas.Size = New System.Drawing.Size(140, 25)
        Me.tstpModificarCuotas.TabIndex = 8
        Me.tstpModificarCuotas.Text = "tstpModificarCuotas"
        '
        'toolModificarCuotas
        '
        Me.toolModificarCuotas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarCuotasConciliadas, Me.btnModificarCuotasPrueba})
        Me.toolModificarCuotas.Image = Global.base.My.Resources.Resources.gastos
        Me.toolModificarCuotas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolModificarCuotas.Name = "toolModificarCuotas"
        Me.toolModificarCuotas.Size = New System.Drawing.Size(130, 22)
        Me.toolModificarCuotas.Text = "Modificar Cuotas"
        '
        'btnModificarCuotasConciliadas
        '
        Me.btnModificarCuotasConciliadas.Name = "btnModificarCuotasConciliadas"
        Me.btnModificarCuotasConciliadas.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarCuotasConciliadas.Text = "Cuotas Conciliadas"
        '
        'btnModificarCuotasPrueba
        '
        Me.btnModificarCuotasPrueba.Name = "btnModificarCuotasPrueba"
        Me.btnModificarCuotasPrueba.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarCuotasPrueba.Text = "Cuotas Prueba"
        '
        'tbpCuenta
        '
        Me.tbpCuenta.Controls.Add(Me.rvCuenta)
        Me.tbpCuenta.Controls.Add(Me.GroupBox3)
        Me.tbpCuenta.Location = New System.Drawing.Point(4, 22)
        Me.tbpCuenta.Name = "tbpCuenta"
        Me.tbpCuenta.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpCuenta.Size = New System.Drawing.Size(1192, 620)
        Me.tbpCuenta.Text = "Cuenta"
        Me.tbpCuenta.UseVisualStyleBackColor = True
        '
        'rvCuenta
        '
        Me.rvCuenta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rvCuenta.Location = New System.Drawing.Point(3, 55)
        Me.rvCuenta.Name = "rvCuenta"
        Me.rvCuenta.Size = New System.Drawing.Size(1186, 562)
        Me.rvCuenta.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.dtpDesdeCuenta)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.dtpHastaCuenta)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.cbxTipoEstdoCuenta)
        Me.GroupBox3.Controls.Add(Me.lblEmpresa)
        Me.GroupBox3.Controls.Add(Me.cbxEmpresa)
        Me.GroupBox3.Controls.Add(Me.btnBuscarCuenta)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1186, 52)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.Text = "Estado de Cuenta"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Desde:"
        '
        'dtpDesdeCuenta
        '
        Me.dtpDesdeCuenta.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDesdeCuenta.Location = New System.Drawing.Point(55, 20)
        Me.dtpDesdeCuenta.Name = "dtpDesdeCuenta"
        Me.dtpDesdeCuenta.Size = New System.Drawing.Size(95, 20)
        Me.dtpDesdeCuenta.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(160, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Hasta:"
        '
        'dtpHastaCuenta
        '
        Me.dtpHastaCuenta.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpHastaCuenta.Location = New System.Drawing.Point(200, 20)
        Me.dtpHastaCuenta.Name = "dtpHastaCuenta"
        Me.dtpHastaCuenta.Size = New System.Drawing.Size(95, 20)
        Me.dtpHastaCuenta.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(305, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Versión:"
        '
        'cbxTipoEstdoCuenta
        '
        Me.cbxTipoEstdoCuenta.Items.AddRange(New Object() {"Version Anterior", "Version Nueva"})
        Me.cbxTipoEstdoCuenta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxTipoEstdoCuenta.FormattingEnabled = True
        Me.cbxTipoEstdoCuenta.Location = New System.Drawing.Point(355, 20)
        Me.cbxTipoEstdoCuenta.Name = "cbxTipoEstdoCuenta"
        Me.cbxTipoEstdoCuenta.Size = New System.Drawing.Size(120, 21)
        Me.cbxTipoEstdoCuenta.TabIndex = 5
        '
        'lblEmpresa
        '
        Me.lblEmpresa.AutoSize = True
        Me.lblEmpresa.Location = New System.Drawing.Point(485, 24)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.TabIndex = 6
        Me.lblEmpresa.Text = "Empresa:"
        '
        'cbxEmpresa
        '
        Me.cbxEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxEmpresa.FormattingEnabled = True
        Me.cbxEmpresa.Location = New System.Drawing.Point(540, 20)
        Me.cbxEmpresa.Name = "cbxEmpresa"
        Me.cbxEmpresa.Size = New System.Drawing.Size(200, 21)
        Me.cbxEmpresa.TabIndex = 7
        '
        'btnBuscarCuenta
        '
        Me.btnBuscarCuenta.Image = Global.base.My.Resources.Resources.buscar
        Me.btnBuscarCuenta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscarCuenta.Location = New System.Drawing.Point(755, 17)
        Me.btnBuscarCuenta.Name = "btnBuscarCuenta"
        Me.btnBuscarCuenta.Size = New System.Drawing.Size(85, 25)
        Me.btnBuscarCuenta.TabIndex = 8
        Me.btnBuscarCuenta.Text = "Buscar"
        Me.btnBuscarCuenta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBuscarCuenta.UseVisualStyleBackColor = True
        '
        'tbpRecibos
        '
        Me.tbpRecibos.Controls.Add(Me.splitRecibos)
        Me.tbpRecibos.Controls.Add(Me.GroupBox8)
        Me.tbpRecibos.Location = New System.Drawing.Point(4, 22)
        Me.tbpRecibos.Name = "tbpRecibos"
        Me.tbpRecibos.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpRecibos.Size = New System.Drawing.Size(1192, 620)
        Me.tbpRecibos.Text = "Recibos"
        Me.tbpRecibos.UseVisualStyleBackColor = True
        '
        'splitRecibos
        '
        Me.splitRecibos.Panel1.Controls.Add(Me.gbxRecibo)
        Me.splitRecibos.Panel2.Controls.Add(Me.splitReciboDetalle)
        Me.splitRecibos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitRecibos.Location = New System.Drawing.Point(3, 55)
        Me.splitRecibos.Name = "splitRecibos"
        Me.splitRecibos.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitRecibos.Size = New System.Drawing.Size(1186, 562)
        Me.splitRecibos.SplitterDistance = 330
        Me.splitRecibos.TabIndex = 0
        '
        'gbxRecibo
        '
        Me.gbxRecibo.Controls.Add(Me.dgvRecibos)
        Me.gbxRecibo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxRecibo.Location = New System.Drawing.Point(0, 0)
        Me.gbxRecibo.Name = "gbxRecibo"
        Me.gbxRecibo.Size = New System.Drawing.Size(600, 200)
        Me.gbxRecibo.TabIndex = 0
        Me.gbxRecibo.Text = "Recibos"
        '
        'dgvRecibos
        '
        Me.dgvRecibos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn20, Me.colCobrador, Me.DataGridViewTextBoxColumn23, Me.anulado})
        Me.dgvRecibos.AllowUserToAddRows = False
        Me.dgvRecibos.AllowUserToDeleteRows = False
        Me.dgvRecibos.AllowUserToResizeRows = False
        Me.dgvRecibos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRecibos.ContextMenuStrip = Me.cmsRecibos
        Me.dgvRecibos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRecibos.Location = New System.Drawing.Point(3, 16)
        Me.dgvRecibos.MultiSelect = False
        Me.dgvRecibos.Name = "dgvRecibos"
        Me.dgvRecibos.ReadOnly = True
        Me.dgvRecibos.RowHeadersVisible = False
        Me.dgvRecibos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRecibos.Size = New System.Drawing.Size(600, 200)
        Me.dgvRecibos.TabIndex = 0
        '
        'DataGridViewTextBoxColumn18
        '
        DataGridViewCellStyle15.Format = "g"
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "fechahora"
        Me.DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewTextBoxColumn18.HeaderText = "Fecha"
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.DataGridViewTextBoxColumn18.Width = 110
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "nro_recibo"
        Me.DataGridViewTextBoxColumn17.HeaderText = "Nro. Recibo"
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        Me.DataGridViewTextBoxColumn17.Width = 110
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.DataPropertyName = "SucursalNombre"
        Me.DataGridViewTextBoxColumn19.HeaderText = "Sucursal"
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        Me.DataGridViewTextBoxColumn19.Width = 100
        '
        'DataGridViewTextBoxColumn21
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle16.Format = "C2"
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "v_total"
        Me.DataGridViewTextBoxColumn21.DefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewTextBoxColumn21.HeaderText = "Total"
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        Me.DataGridViewTextBoxColumn21.Width = 90
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "observaciones"
        Me.DataGridViewTextBoxColumn20.HeaderText = "Observación"
        Me.DataGridViewTextBoxColumn20.MinimumWidth = 150
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        '
        'colCobrador
        '
        Me.colCobrador.DataPropertyName = "vCobrador"
        Me.colCobrador.HeaderText = "Cobrador"
        Me.colCobrador.Name = "colCobrador"
        Me.colCobrador.ReadOnly = True
        Me.colCobrador.Width = 120
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.DataPropertyName = "UsuarioNombre"
        Me.DataGridViewTextBoxColumn23.HeaderText = "Usuario"
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.ReadOnly = True
        Me.DataGridViewTextBoxColumn23.Width = 120
        '
        'anulado
        '
        Me.anulado.DataPropertyName = "anulado"
        Me.anulado.HeaderText = "Anulado"
        Me.anulado.Name = "anulado"
        Me.anulado.ReadOnly = True
        Me.anulado.Width = 60
        '
        'splitReciboDetalle
        '
        Me.splitReciboDetalle.Panel1.Controls.Add(Me.gbxReciboLn)
        Me.splitReciboDetalle.Panel2.Controls.Add(Me.gbxReciboPagos)
        Me.splitReciboDetalle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitReciboDetalle.Location = New System.Drawing.Point(0, 0)
        Me.splitReciboDetalle.Name = "splitReciboDetalle"
        Me.splitReciboDetalle.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.splitReciboDetalle.Size = New System.Drawing.Size(1186, 228)
        Me.splitReciboDetalle.SplitterDistance = 640
        Me.splitReciboDetalle.TabIndex = 1
        '
        'gbxReciboLn
        '
        Me.gbxReciboLn.Controls.Add(Me.dgvReciboLinea)
        Me.gbxReciboLn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxReciboLn.Location = New System.Drawing.Point(0, 0)
        Me.gbxReciboLn.Name = "gbxReciboLn"
        Me.gbxReciboLn.Size = New System.Drawing.Size(600, 200)
        Me.gbxReciboLn.TabIndex = 0
        Me.gbxReciboLn.Text = "Items del Recibo Nro: "
        '
        'dgvReciboLinea
        '
        Me.dgvReciboLinea.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn6})
        Me.dgvReciboLinea.AllowUserToAddRows = False
        Me.dgvReciboLinea.AllowUserToDeleteRows = False
        Me.dgvReciboLinea.AllowUserToResizeRows = False
        Me.dgvReciboLinea.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReciboLinea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvReciboLinea.Location = New System.Drawing.Point(3, 16)
        Me.dgvReciboLinea.Name = "dgvReciboLinea"
        Me.dgvReciboLinea.ReadOnly = True
        Me.dgvReciboLinea.RowHeadersVisible = False
        Me.dgvReciboLinea.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvReciboLinea.Size = New System.Drawing.Size(600, 200)
        Me.dgvReciboLinea.TabIndex = 0
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "comprobante"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Comprobante"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 150
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "cuota"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Cuota"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle17.Format = "C2"
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "importe"
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewTextBoxColumn6.HeaderText = "Importe"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 90
        '
        'gbxReciboPagos
        '
        Me.gbxReciboPagos.Controls.Add(Me.dgvPagosRecibo)
        Me.gbxReciboPagos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxReciboPagos.Location = New System.Drawing.Point(0, 0)
        Me.gbxReciboPagos.Name = "gbxReciboPagos"
        Me.gbxReciboPagos.Size = New System.Drawing.Size(600, 200)
        Me.gbxReciboPagos.TabIndex = 1
        Me.gbxReciboPagos.Text = "Pagos del Recibo Nro: "
        '
        'dgvPagosRecibo
        '
        Me.dgvPagosRecibo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn15})
        Me.dgvPagosRecibo.AllowUserToAddRows = False
        Me.dgvPagosRecibo.AllowUserToDeleteRows = False
        Me.dgvPagosRecibo.AllowUserToResizeRows = False
        Me.dgvPagosRecibo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPagosRecibo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPagosRecibo.Location = New System.Drawing.Point(3, 16)
        Me.dgvPagosRecibo.Name = "dgvPagosRecibo"
        Me.dgvPagosRecibo.ReadOnly = True
        Me.dgvPagosRecibo.RowHeadersVisible = False
        Me.dgvPagosRecibo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPagosRecibo.Size = New System.Drawing.Size(600, 200)
        Me.dgvPagosRecibo.TabIndex = 0
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "vFormaPago"
        Me.DataGridViewTextBoxColumn8.HeaderText = "Forma de Pago"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 150
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.Format = "C2"
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "v_total"
        Me.DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridViewTextBoxColumn15.HeaderText = "Importe"
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Width = 90
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.dtpDesdeRecibo)
        Me.GroupBox8.Controls.Add(Me.Label6)
        Me.GroupBox8.Controls.Add(Me.dtpHastaRecibo)
        Me.GroupBox8.Controls.Add(Me.btnBuscarRecibo)
        Me.GroupBox8.Controls.Add(Me.btnExportarExcelRecibos)
        Me.GroupBox8.Controls.Add(Me.tsRecibo)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(1186, 52)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.Text = "Búsqueda"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Desde:"
        '
        'dtpDesdeRecibo
        '
        Me.dtpDesdeRecibo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDesdeRecibo.Location = New System.Drawing.Point(55, 20)
        Me.dtpDesdeRecibo.Name = "dtpDesdeRecibo"
        Me.dtpDesdeRecibo.Size = New System.Drawing.Size(95, 20)
        Me.dtpDesdeRecibo.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(160, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Hasta:"
        '
        'dtpHastaRecibo
        '
        Me.dtpHastaRecibo.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpHastaRecibo.Location = New System.Drawing.Point(200, 20)
        Me.dtpHastaRecibo.Name = "dtpHastaRecibo"
        Me.dtpHastaRecibo.Size = New System.Drawing.Size(95, 20)
        Me.dtpHastaRecibo.TabIndex = 3
        '
        'btnBuscarRecibo
        '
        Me.btnBuscarRecibo.Image = Global.base.My.Resources.Resources.buscar
        Me.btnBuscarRecibo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscarRecibo.Location = New System.Drawing.Point(305, 17)
        Me.btnBuscarRecibo.Name = "btnBuscarRecibo"
        Me.btnBuscarRecibo.Size = New System.Drawing.Size(85, 25)
        Me.btnBuscarRecibo.TabIndex = 4
        Me.btnBuscarRecibo.Text = "Buscar"
        Me.btnBuscarRecibo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBuscarRecibo.UseVisualStyleBackColor = True
        '
        'btnExportarExcelRecibos
        '
        Me.btnExportarExcelRecibos.Location = New System.Drawing.Point(400, 17)
        Me.btnExportarExcelRecibos.Name = "btnExportarExcelRecibos"
        Me.btnExportarExcelRecibos.Size = New System.Drawing.Size(115, 25)
        Me.btnExportarExcelRecibos.TabIndex = 5
        Me.btnExportarExcelRecibos.Text = "Exportar a Excel"
        Me.btnExportarExcelRecibos.UseVisualStyleBackColor = True
        '
        'tsRecibo
        '
        Me.tsRecibo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRecibo})
        Me.tsRecibo.Dock = System.Windows.Forms.DockStyle.None
        Me.tsRecibo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsRecibo.Location = New System.Drawing.Point(525, 16)
        Me.tsRecibo.Name = "tsRecibo"
        Me.tsRecibo.Size = New System.Drawing.Size(130, 25)
        Me.tsRecibo.TabIndex = 6
        Me.tsRecibo.Text = "tsRecibo"
        '
        'tsbRecibo
        '
        Me.tsbRecibo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevoRecibo, Me.btnNuevoReciboPrueba})
        Me.tsbRecibo.Image = Global.base.My.Resources.Resources.add
        Me.tsbRecibo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRecibo.Name = "tsbRecibo"
        Me.tsbRecibo.Size = New System.Drawing.Size(120, 22)
        Me.tsbRecibo.Text = "Nuevo Recibo"
        '
        'btnNuevoRecibo
        '
        Me.btnNuevoRecibo.Image = Global.base.My.Resources.Resources.add
        Me.btnNuevoRecibo.Name = "btnNuevoRecibo"
        Me.btnNuevoRecibo.Size = New System.Drawing.Size(280, 22)
        Me.btnNuevoRecibo.Text = "Recibo"
        '
        'btnNuevoReciboPrueba
        '
        Me.btnNuevoReciboPrueba.Name = "btnNuevoReciboPrueba"
        Me.btnNuevoReciboPrueba.Size = New System.Drawing.Size(280, 22)
        Me.btnNuevoReciboPrueba.Text = "Recibo (Prueba)"
        '
        'tbpComunicaciones
        '
        Me.tbpComunicaciones.Controls.Add(Me.spcComunicaciones)
        Me.tbpComunicaciones.Location = New System.Drawing.Point(4, 22)
        Me.tbpComunicaciones.Name = "tbpComunicaciones"
        Me.tbpComunicaciones.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpComunicaciones.Size = New System.Drawing.Size(1192, 620)
        Me.tbpComunicaciones.Text = "Comunicaciones"
        Me.tbpComunicaciones.UseVisualStyleBackColor = True
        '
        'spcComunicaciones
        '
        Me.spcComunicaciones.Panel1.Controls.Add(Me.dgvComunicacion)
        Me.spcComunicaciones.Panel1.Controls.Add(Me.Panel2)
        Me.spcComunicaciones.Panel2.Controls.Add(Me.spcDialogos)
        Me.spcComunicaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcComunicaciones.Location = New System.Drawing.Point(3, 3)
        Me.spcComunicaciones.Name = "spcComunicaciones"
        Me.spcComunicaciones.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.spcComunicaciones.Size = New System.Drawing.Size(1186, 614)
        Me.spcComunicaciones.SplitterDistance = 560
        Me.spcComunicaciones.TabIndex = 0
        '
        'dgvComunicacion
        '
        Me.dgvComunicacion.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Fecha, Me.Inicia, Me.Categoria, Me.Estado})
        Me.dgvComunicacion.AllowUserToAddRows = False
        Me.dgvComunicacion.AllowUserToDeleteRows = False
        Me.dgvComunicacion.AllowUserToResizeRows = False
        Me.dgvComunicacion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvComunicacion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvComunicacion.Location = New System.Drawing.Point(3, 16)
        Me.dgvComunicacion.MultiSelect = False
        Me.dgvComunicacion.Name = "dgvComunicacion"
        Me.dgvComunicacion.ReadOnly = True
        Me.dgvComunicacion.RowHeadersVisible = False
        Me.dgvComunicacion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvComunicacion.Size = New System.Drawing.Size(600, 200)
        Me.dgvComunicacion.TabIndex = 0
        '
        'Fecha
        '
        DataGridViewCellStyle19.Format = "g"
        Me.Fecha.DataPropertyName = "fecha_hora"
        Me.Fecha.DefaultCellStyle = DataGridViewCellStyle19
        Me.Fecha.HeaderText = "Fecha"
        Me.Fecha.Name = "Fecha"
        Me.Fecha.ReadOnly = True
        Me.Fecha.Width = 110
        '
        'Inicia
        '
        Me.Inicia.DataPropertyName = "vIniciadaPor"
        Me.Inicia.HeaderText = "Inicia"
        Me.Inicia.Name = "Inicia"
        Me.Inicia.ReadOnly = True
        Me.Inicia.Width = 100
        '
        'Categoria
        '
        Me.Categoria.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Categoria.DataPropertyName = "vCategoria"
        Me.Categoria.HeaderText = "Categoría"
        Me.Categoria.MinimumWidth = 150
        Me.Categoria.Name = "Categoria"
        Me.Categoria.ReadOnly = True
        '
        'Estado
        '
        Me.Estado.DataPropertyName = "vEstado"
        Me.Estado.HeaderText = "Estado"
        Me.Estado.Name = "Estado"
        Me.Estado.ReadOnly = True
        Me.Estado.Width = 90
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.dtpComDesde)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.dtpComHasta)
        Me.Panel2.Controls.Add(Me.pbxComAnt)
        Me.Panel2.Controls.Add(Me.pbxComSig)
        Me.Panel2.Controls.Add(Me.btnComBuscar)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.txtContenidoCom)
        Me.Panel2.Controls.Add(Me.btnComNueva)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(560, 84)
        Me.Panel2.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(6, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Agenda del socio"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Desde:"
        '
        'dtpComDesde
        '
        Me.dtpComDesde.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpComDesde.Location = New System.Drawing.Point(50, 29)
        Me.dtpComDesde.Name = "dtpComDesde"
        Me.dtpComDesde.Size = New System.Drawing.Size(95, 20)
        Me.dtpComDesde.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(150, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Hasta:"
        '
        'dtpComHasta
        '
        Me.dtpComHasta.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpComHasta.Location = New System.Drawing.Point(190, 29)
        Me.dtpComHasta.Name = "dtpComHasta"
        Me.dtpComHasta.Size = New System.Drawing.Size(95, 20)
        Me.dtpComHasta.TabIndex = 4
        '
        'pbxComAnt
        '
        Me.pbxComAnt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxComAnt.Image = Global.base.My.Resources.Resources.anterior
        Me.pbxComAnt.Location = New System.Drawing.Point(292, 31)
        Me.pbxComAnt.Name = "pbxComAnt"
        Me.pbxComAnt.Size = New System.Drawing.Size(18, 18)
        Me.pbxComAnt.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxComAnt.TabIndex = 5
        Me.pbxComAnt.TabStop = False
        '
        'pbxComSig
        '
        Me.pbxComSig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxComSig.Image = Global.base.My.Resources.Resources.siguiente
        Me.pbxComSig.Location = New System.Drawing.Point(314, 31)
        Me.pbxComSig.Name = "pbxComSig"
        Me.pbxComSig.Size = New System.Drawing.Size(18, 18)
        Me.pbxComSig.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbxComSig.TabIndex = 6
        Me.pbxComSig.TabStop = False
        '
        'btnComBuscar
        '
        Me.btnComBuscar.Image = Global.base.My.Resources.Resources.buscar
        Me.btnComBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComBuscar.Location = New System.Drawing.Point(340, 26)
        Me.btnComBuscar.Name = "btnComBuscar"
        Me.btnComBuscar.Size = New System.Drawing.Size(85, 25)
        Me.btnComBuscar.TabIndex = 7
        Me.btnComBuscar.Text = "Buscar"
        Me.btnComBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnComBuscar.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 61)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Contenido:"
        '
        'txtContenidoCom
        '
        Me.txtContenidoCom.Location = New System.Drawing.Point(70, 57)
        Me.txtContenidoCom.Name = "txtContenidoCom"
        Me.txtContenidoCom.Size = New System.Drawing.Size(262, 20)
        Me.txtContenidoCom.TabIndex = 9
        '
        'btnComNueva
        '
        Me.btnComNueva.Image = Global.base.My.Resources.Resources.add
        Me.btnComNueva.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComNueva.Location = New System.Drawing.Point(340, 54)
        Me.btnComNueva.Name = "btnComNueva"
        Me.btnComNueva.Size = New System.Drawing.Size(85, 25)
        Me.btnComNueva.TabIndex = 10
        Me.btnComNueva.Text = "Nueva"
        Me.btnComNueva.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnComNueva.UseVisualStyleBackColor = True
        '
        'spcDialogos
        '
        Me.spcDialogos.Panel1.Controls.Add(Me.pnlDialogos)
        Me.spcDialogos.Panel1.Controls.Add(Me.Label12)
        Me.spcDialogos.Panel2.Controls.Add(Me.btnResponder)
        Me.spcDialogos.Panel2.Controls.Add(Me.pnlResponder)
        Me.spcDialogos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcDialogos.Location = New System.Drawing.Point(0, 0)
        Me.spcDialogos.Name = "spcDialogos"
        Me.spcDialogos.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.spcDialogos.Size = New System.Drawing.Size(622, 614)
        Me.spcDialogos.SplitterDistance = 330
        Me.spcDialogos.TabIndex = 2
        '
        'pnlDialogos
        '
        Me.pnlDialogos.AutoScroll = True
        Me.pnlDialogos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDialogos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDialogos.Location = New System.Drawing.Point(0, 20)
        Me.pnlDialogos.Name = "pnlDialogos"
        Me.pnlDialogos.Size = New System.Drawing.Size(622, 310)
        Me.pnlDialogos.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(0, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(622, 20)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Diálogos"
        '
        'btnResponder
        '
        Me.btnResponder.Location = New System.Drawing.Point(130, 3)
        Me.btnResponder.Name = "btnResponder"
        Me.btnResponder.Size = New System.Drawing.Size(85, 25)
        Me.btnResponder.TabIndex = 2
        Me.btnResponder.Text = "Agregar"
        Me.btnResponder.UseVisualStyleBackColor = True
        '
        'pnlResponder
        '
        Me.pnlResponder.Controls.Add(Me.Label18)
        Me.pnlResponder.Controls.Add(Me.Label13)
        Me.pnlResponder.Controls.Add(Me.cbxRespEstado)
        Me.pnlResponder.Controls.Add(Me.Label14)
        Me.pnlResponder.Controls.Add(Me.cbxRespMotivo)
        Me.pnlResponder.Controls.Add(Me.Label19)
        Me.pnlResponder.Controls.Add(Me.cbxContacto)
        Me.pnlResponder.Controls.Add(Me.btnRespBuscar)
        Me.pnlResponder.Controls.Add(Me.lblRespEntidad)
        Me.pnlResponder.Controls.Add(Me.Label17)
        Me.pnlResponder.Controls.Add(Me.pbxStar1)
        Me.pnlResponder.Controls.Add(Me.pbxStar2)
        Me.pnlResponder.Controls.Add(Me.pbxStar3)
        Me.pnlResponder.Controls.Add(Me.pbxStar4)
        Me.pnlResponder.Controls.Add(Me.lklCrearTarea)
        Me.pnlResponder.Controls.Add(Me.lklVerTareas)
        Me.pnlResponder.Controls.Add(Me.Label15)
        Me.pnlResponder.Controls.Add(Me.txtRespObservac)
        Me.pnlResponder.Controls.Add(Me.btnRespEnviar)
        Me.pnlResponder.Controls.Add(Me.Button2)
        Me.pnlResponder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResponder.Location = New System.Drawing.Point(0, 0)
        Me.pnlResponder.Name = "pnlResponder"
        Me.pnlResponder.Size = New System.Drawing.Size(622, 280)
        Me.pnlResponder.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Nuevo diálogo"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Estado:"
        '
        'cbxRespEstado
        '
        Me.cbxRespEstado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRespEstado.FormattingEnabled = True
        Me.cbxRespEstado.Location = New System.Drawing.Point(105, 32)
        Me.cbxRespEstado.Name = "cbxRespEstado"
        Me.cbxRespEstado.Size = New System.Drawing.Size(170, 21)
        Me.cbxRespEstado.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(290, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Motivo:"
        '
        'cbxRespMotivo
        '
        Me.cbxRespMotivo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRespMotivo.FormattingEnabled = True
        Me.cbxRespMotivo.Location = New System.Drawing.Point(345, 32)
        Me.cbxRespMotivo.Name = "cbxRespMotivo"
        Me.cbxRespMotivo.Size = New System.Drawing.Size(250, 21)
        Me.cbxRespMotivo.TabIndex = 4
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 66)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Contacto:"
        '
        'cbxContacto
        '
        Me.cbxContacto.AutoSize = True
        Me.cbxContacto.Location = New System.Drawing.Point(105, 65)
        Me.cbxContacto.Name = "cbxContacto"
        Me.cbxContacto.TabIndex = 6
        Me.cbxContacto.Text = "Otro contacto"
        Me.cbxContacto.UseVisualStyleBackColor = True
        '
        'btnRespBuscar
        '
        Me.btnRespBuscar.Enabled = False
        Me.btnRespBuscar.Image = Global.base.My.Resources.Resources.buscar
        Me.btnRespBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRespBuscar.Location = New System.Drawing.Point(215, 60)
        Me.btnRespBuscar.Name = "btnRespBuscar"
        Me.btnRespBuscar.Size = New System.Drawing.Size(85, 25)
        Me.btnRespBuscar.TabIndex = 7
        Me.btnRespBuscar.Text = "Buscar"
        Me.btnRespBuscar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRespBuscar.UseVisualStyleBackColor = True
        '
        'lblRespEntidad
        '
        Me.lblRespEntidad.AutoSize = True
        Me.lblRespEntidad.Location = New System.Drawing.Point(310, 66)
        Me.lblRespEntidad.Name = "lblRespEntidad"
        Me.lblRespEntidad.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 96)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Valoración:"
        '
        'pbxStar1
        '
        Me.pbxStar1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxStar1.Image = Global.base.My.Resources.Resources.star_off
        Me.pbxStar1.Location = New System.Drawing.Point(105, 92)
        Me.pbxStar1.Name = "pbxStar1"
        Me.pbxStar1.Size = New System.Drawing.Size(20, 20)
        Me.pbxStar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxStar1.TabIndex = 10
        Me.pbxStar1.TabStop = False
        '
        'pbxStar2
        '
        Me.pbxStar2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxStar2.Image = Global.base.My.Resources.Resources.star_off
        Me.pbxStar2.Location = New System.Drawing.Point(129, 92)
        Me.pbxStar2.Name = "pbxStar2"
        Me.pbxStar2.Size = New System.Drawing.Size(20, 20)
        Me.pbxStar2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxStar2.TabIndex = 11
        Me.pbxStar2.TabStop = False
        '
        'pbxStar3
        '
        Me.pbxStar3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxStar3.Image = Global.base.My.Resources.Resources.star_off
        Me.pbxStar3.Location = New System.Drawing.Point(153, 92)
        Me.pbxStar3.Name = "pbxStar3"
        Me.pbxStar3.Size = New System.Drawing.Size(20, 20)
        Me.pbxStar3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxStar3.TabIndex = 12
        Me.pbxStar3.TabStop = False
        '
        'pbxStar4
        '
        Me.pbxStar4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbxStar4.Image = Global.base.My.Resources.Resources.star_off
        Me.pbxStar4.Location = New System.Drawing.Point(177, 92)
        Me.pbxStar4.Name = "pbxStar4"
        Me.pbxStar4.Size = New System.Drawing.Size(20, 20)
        Me.pbxStar4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxStar4.TabIndex = 13
        Me.pbxStar4.TabStop = False
        '
        'lklCrearTarea
        '
        Me.lklCrearTarea.AutoSize = True
        Me.lklCrearTarea.Location = New System.Drawing.Point(215, 96)
        Me.lklCrearTarea.Name = "lklCrearTarea"
        Me.lklCrearTarea.TabIndex = 14
        Me.lklCrearTarea.Text = "Crear tarea"
        Me.lklCrearTarea.Visible = False
        '
        'lklVerTareas
        '
        Me.lklVerTareas.AutoSize = True
        Me.lklVerTareas.Location = New System.Drawing.Point(295, 96)
        Me.lklVerTareas.Name = "lklVerTareas"
        Me.lklVerTareas.TabIndex = 15
        Me.lklVerTareas.Text = "Ver tareas"
        Me.lklVerTareas.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Observaciones:"
        '
        'txtRespObservac
        '
        Me.txtRespObservac.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRespObservac.Location = New System.Drawing.Point(105, 121)
        Me.txtRespObservac.Multiline = True
        Me.txtRespObservac.Name = "txtRespObservac"
        Me.txtRespObservac.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRespObservac.Size = New System.Drawing.Size(490, 80)
        Me.txtRespObservac.TabIndex = 17
        '
        'btnRespEnviar
        '
        Me.btnRespEnviar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRespEnviar.Image = Global.base.My.Resources.Resources.disk
        Me.btnRespEnviar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRespEnviar.Location = New System.Drawing.Point(510, 210)
        Me.btnRespEnviar.Name = "btnRespEnviar"
        Me.btnRespEnviar.Size = New System.Drawing.Size(85, 25)
        Me.btnRespEnviar.TabIndex = 18
        Me.btnRespEnviar.Text = "Enviar"
        Me.btnRespEnviar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRespEnviar.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(8, 210)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.TabIndex = 19
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnModificarCliente)
        Me.Panel1.Controls.Add(Me.lblComproPlataforma)
        Me.Panel1.Controls.Add(Me.tablaSaldos)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1200, 64)
        Me.Panel1.TabIndex = 1
        '
        'btnModificarCliente
        '
        Me.btnModificarCliente.Image = Global.base.My.Resources.Resources.persona
        Me.btnModificarCliente.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificarCliente.Location = New System.Drawing.Point(8, 8)
        Me.btnModificarCliente.Name = "btnModificarCliente"
        Me.btnModificarCliente.Size = New System.Drawing.Size(130, 25)
        Me.btnModificarCliente.TabIndex = 0
        Me.btnModificarCliente.Text = "Modificar Cliente"
        Me.btnModificarCliente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnModificarCliente.UseVisualStyleBackColor = True
        '
        'lblComproPlataforma
        '
        Me.lblComproPlataforma.AutoSize = True
        Me.lblComproPlataforma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComproPlataforma.ForeColor = System.Drawing.Color.Red
        Me.lblComproPlataforma.Location = New System.Drawing.Point(150, 14)
        Me.lblComproPlataforma.Name = "lblComproPlataforma"
        Me.lblComproPlataforma.TabIndex = 1
        Me.lblComproPlataforma.Text = "COMPROBANTE DE PLATAFORMA"
        Me.lblComproPlataforma.Visible = False
        '
        'tablaSaldos
        '
        Me.tablaSaldos.Controls.Add(Me.tablaSaldos2, 0, 0)
        Me.tablaSaldos.Controls.Add(Me.lblSumaCuotas, 1, 0)
        Me.tablaSaldos.ColumnCount = 2
        Me.tablaSaldos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.0!))
        Me.tablaSaldos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tablaSaldos.Dock = System.Windows.Forms.DockStyle.Right
        Me.tablaSaldos.Location = New System.Drawing.Point(600, 0)
        Me.tablaSaldos.Name = "tablaSaldos"
        Me.tablaSaldos.RowCount = 1
        Me.tablaSaldos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tablaSaldos.Size = New System.Drawing.Size(600, 64)
        Me.tablaSaldos.TabIndex = 2
        '
        'tablaSaldos2
        '
        Me.tablaSaldos2.Controls.Add(Me.lblCtaCte, 0, 0)
        Me.tablaSaldos2.Controls.Add(Me.lblSenia, 1, 0)
        Me.tablaSaldos2.Controls.Add(Me.lblCredFav, 2, 0)
        Me.tablaSaldos2.Controls.Add(Me.lblCtaCteValor, 0, 1)
        Me.tablaSaldos2.Controls.Add(Me.lblSeniaValor, 1, 1)
        Me.tablaSaldos2.Controls.Add(Me.lblCredFavorValor, 2, 1)
        Me.tablaSaldos2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single
        Me.tablaSaldos2.ColumnCount = 3
        Me.tablaSaldos2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tablaSaldos2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tablaSaldos2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tablaSaldos2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tablaSaldos2.Location = New System.Drawing.Point(3, 3)
        Me.tablaSaldos2.Name = "tablaSaldos2"
        Me.tablaSaldos2.RowCount = 2
        Me.tablaSaldos2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tablaSaldos2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tablaSaldos2.Size = New System.Drawing.Size(444, 58)
        Me.tablaSaldos2.TabIndex = 0
        '
        'lblCtaCte
        '
        Me.lblCtaCte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCtaCte.Location = New System.Drawing.Point(0, 0)
        Me.lblCtaCte.Name = "lblCtaCte"
        Me.lblCtaCte.Size = New System.Drawing.Size(150, 20)
        Me.lblCtaCte.TabIndex = 0
        Me.lblCtaCte.Text = "Cuenta Corriente"
        Me.lblCtaCte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSenia
        '
        Me.lblSenia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSenia.Location = New System.Drawing.Point(0, 0)
        Me.lblSenia.Name = "lblSenia"
        Me.lblSenia.Size = New System.Drawing.Size(150, 20)
        Me.lblSenia.TabIndex = 1
        Me.lblSenia.Text = "Señas"
        Me.lblSenia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCredFav
        '
        Me.lblCredFav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCredFav.Location = New System.Drawing.Point(0, 0)
        Me.lblCredFav.Name = "lblCredFav"
        Me.lblCredFav.Size = New System.Drawing.Size(150, 20)
        Me.lblCredFav.TabIndex = 2
        Me.lblCredFav.Text = "Crédito a Favor"
        Me.lblCredFav.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCtaCteValor
        '
        Me.lblCtaCteValor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCtaCteValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCtaCteValor.Location = New System.Drawing.Point(0, 0)
        Me.lblCtaCteValor.Name = "lblCtaCteValor"
        Me.lblCtaCteValor.Size = New System.Drawing.Size(150, 40)
        Me.lblCtaCteValor.TabIndex = 3
        Me.lblCtaCteValor.Text = "$ 0,00"
        Me.lblCtaCteValor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSeniaValor
        '
        Me.lblSeniaValor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSeniaValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeniaValor.Location = New System.Drawing.Point(0, 0)
        Me.lblSeniaValor.Name = "lblSeniaValor"
        Me.lblSeniaValor.Size = New System.Drawing.Size(150, 40)
        Me.lblSeniaValor.TabIndex = 4
        Me.lblSeniaValor.Text = "$ 0,00"
        Me.lblSeniaValor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCredFavorValor
        '
        Me.lblCredFavorValor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCredFavorValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredFavorValor.Location = New System.Drawing.Point(0, 0)
        Me.lblCredFavorValor.Name = "lblCredFavorValor"
        Me.lblCredFavorValor.Size = New System.Drawing.Size(150, 40)
        Me.lblCredFavorValor.TabIndex = 5
        Me.lblCredFavorValor.Text = "$ 0,00"
        Me.lblCredFavorValor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSumaCuotas
        '
        Me.lblSumaCuotas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSumaCuotas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSumaCuotas.Location = New System.Drawing.Point(453, 0)
        Me.lblSumaCuotas.Name = "lblSumaCuotas"
        Me.lblSumaCuotas.Size = New System.Drawing.Size(144, 64)
        Me.lblSumaCuotas.TabIndex = 1
        Me.lblSumaCuotas.Text = "TOTAL CUOTAS"
        Me.lblSumaCuotas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmsFacturas
        '
        Me.cmsFacturas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnVerCuentaComprobante, Me.btnVerCuentaComprobantesN, Me.ToolStripSeparator1, Me.btnNotaCredito, Me.btnNotaDeCréditoPorConcepto, Me.btnNotaDeDébito, Me.ToolStripSeparator4, Me.btnAnularFactura, Me.btnEliminarFactura, Me.btnReasiento, Me.ToolStripSeparator5, Me.btnModificarConvenio, Me.UnificarConvenioToolStripMenuItem, Me.btnRevertirCuotas, Me.MostrarLosMesesSiguientesToolStripMenuItem, Me.btnModificarTarjeta, Me.btnModificarFormaPago, Me.ToolStripSeparator6, Me.btnModifLegajo, Me.ModificarFechaToolStripMenuItem, Me.ModificarVendedorToolStripMenuItem, Me.btnModificarTipoFactura, Me.ModificarNumeroDeFacturaToolStripMenuItem, Me.btnModificarObservaciones, Me.ToolStripSeparator7, Me.btnImprimirFactura, Me.btnImprimirChequera, Me.ToolStripSeparator9, Me.btnImprimirRemito, Me.btnImprimirRemitoSinValor, Me.btnImprimirRemitoFactura})
        Me.cmsFacturas.Name = "cmsFacturas"
        Me.cmsFacturas.Size = New System.Drawing.Size(281, 682)
        '
        'btnVerCuentaComprobante
        '
        Me.btnVerCuentaComprobante.Name = "btnVerCuentaComprobante"
        Me.btnVerCuentaComprobante.Size = New System.Drawing.Size(280, 22)
        Me.btnVerCuentaComprobante.Text = "Ver Cuenta del Comprobante"
        '
        'btnVerCuentaComprobantesN
        '
        Me.btnVerCuentaComprobantesN.Name = "btnVerCuentaComprobantesN"
        Me.btnVerCuentaComprobantesN.Size = New System.Drawing.Size(280, 22)
        Me.btnVerCuentaComprobantesN.Text = "Ver Cuenta de los Comprobantes (Versión Nueva)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(277, 6)
        '
        'btnNotaCredito
        '
        Me.btnNotaCredito.Name = "btnNotaCredito"
        Me.btnNotaCredito.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaCredito.Text = "Nota de Crédito"
        '
        'btnNotaDeCréditoPorConcepto
        '
        Me.btnNotaDeCréditoPorConcepto.Name = "btnNotaDeCréditoPorConcepto"
        Me.btnNotaDeCréditoPorConcepto.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaDeCréditoPorConcepto.Text = "Nota de Crédito por Concepto"
        '
        'btnNotaDeDébito
        '
        Me.btnNotaDeDébito.Name = "btnNotaDeDébito"
        Me.btnNotaDeDébito.Size = New System.Drawing.Size(280, 22)
        Me.btnNotaDeDébito.Text = "Nota de Débito"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(277, 6)
        '
        'btnAnularFactura
        '
        Me.btnAnularFactura.Name = "btnAnularFactura"
        Me.btnAnularFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnAnularFactura.Text = "Anular Factura"
        '
        'btnEliminarFactura
        '
        Me.btnEliminarFactura.Image = Global.base.My.Resources.Resources.borrar
        Me.btnEliminarFactura.Name = "btnEliminarFactura"
        Me.btnEliminarFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnEliminarFactura.Text = "Eliminar Factura"
        '
        'btnReasiento
        '
        Me.btnReasiento.Name = "btnReasiento"
        Me.btnReasiento.Size = New System.Drawing.Size(280, 22)
        Me.btnReasiento.Text = "Reasiento"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(277, 6)
        '
        'btnModificarConvenio
        '
        Me.btnModificarConvenio.Image = Global.base.My.Resources.Resources.gastos
        Me.btnModificarConvenio.Name = "btnModificarConvenio"
        Me.btnModificarConvenio.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarConvenio.Text = "Modificar Convenio"
        '
        'UnificarConvenioToolStripMenuItem
        '
        Me.UnificarConvenioToolStripMenuItem.Name = "UnificarConvenioToolStripMenuItem"
        Me.UnificarConvenioToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.UnificarConvenioToolStripMenuItem.Text = "Unificar Convenio"
        '
        'btnRevertirCuotas
        '
        Me.btnRevertirCuotas.Name = "btnRevertirCuotas"
        Me.btnRevertirCuotas.Size = New System.Drawing.Size(280, 22)
        Me.btnRevertirCuotas.Text = "Revertir Cuotas Debitadas"
        '
        'MostrarLosMesesSiguientesToolStripMenuItem
        '
        Me.MostrarLosMesesSiguientesToolStripMenuItem.Name = "MostrarLosMesesSiguientesToolStripMenuItem"
        Me.MostrarLosMesesSiguientesToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.MostrarLosMesesSiguientesToolStripMenuItem.Text = "Mostrar los Meses Siguientes"
        '
        'btnModificarTarjeta
        '
        Me.btnModificarTarjeta.Name = "btnModificarTarjeta"
        Me.btnModificarTarjeta.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarTarjeta.Text = "Modificar Nro. Tarjeta"
        '
        'btnModificarFormaPago
        '
        Me.btnModificarFormaPago.Name = "btnModificarFormaPago"
        Me.btnModificarFormaPago.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarFormaPago.Text = "Modificar Forma de Pago"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(277, 6)
        '
        'btnModifLegajo
        '
        Me.btnModifLegajo.Name = "btnModifLegajo"
        Me.btnModifLegajo.Size = New System.Drawing.Size(280, 22)
        Me.btnModifLegajo.Text = "Modificar Legajo"
        '
        'ModificarFechaToolStripMenuItem
        '
        Me.ModificarFechaToolStripMenuItem.Name = "ModificarFechaToolStripMenuItem"
        Me.ModificarFechaToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ModificarFechaToolStripMenuItem.Text = "Modificar Fecha"
        '
        'ModificarVendedorToolStripMenuItem
        '
        Me.ModificarVendedorToolStripMenuItem.Name = "ModificarVendedorToolStripMenuItem"
        Me.ModificarVendedorToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ModificarVendedorToolStripMenuItem.Text = "Modificar Vendedor"
        '
        'btnModificarTipoFactura
        '
        Me.btnModificarTipoFactura.Name = "btnModificarTipoFactura"
        Me.btnModificarTipoFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarTipoFactura.Text = "Modificar Tipo de Factura"
        '
        'ModificarNumeroDeFacturaToolStripMenuItem
        '
        Me.ModificarNumeroDeFacturaToolStripMenuItem.Name = "ModificarNumeroDeFacturaToolStripMenuItem"
        Me.ModificarNumeroDeFacturaToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ModificarNumeroDeFacturaToolStripMenuItem.Text = "Modificar Número de Factura"
        '
        'btnModificarObservaciones
        '
        Me.btnModificarObservaciones.Name = "btnModificarObservaciones"
        Me.btnModificarObservaciones.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarObservaciones.Text = "Modificar Observaciones"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(277, 6)
        '
        'btnImprimirFactura
        '
        Me.btnImprimirFactura.Name = "btnImprimirFactura"
        Me.btnImprimirFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirFactura.Text = "Imprimir Factura"
        '
        'btnImprimirChequera
        '
        Me.btnImprimirChequera.Name = "btnImprimirChequera"
        Me.btnImprimirChequera.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirChequera.Text = "Imprimir Chequera"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(277, 6)
        '
        'btnImprimirRemito
        '
        Me.btnImprimirRemito.Name = "btnImprimirRemito"
        Me.btnImprimirRemito.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirRemito.Text = "Imprimir Remito"
        '
        'btnImprimirRemitoSinValor
        '
        Me.btnImprimirRemitoSinValor.Name = "btnImprimirRemitoSinValor"
        Me.btnImprimirRemitoSinValor.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirRemitoSinValor.Text = "Imprimir Remito sin Valor"
        '
        'btnImprimirRemitoFactura
        '
        Me.btnImprimirRemitoFactura.Name = "btnImprimirRemitoFactura"
        Me.btnImprimirRemitoFactura.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirRemitoFactura.Text = "Imprimir Remito de la Factura"
        '
        'cmsFacturaLineas
        '
        Me.cmsFacturaLineas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFLVerAgrupacion, Me.ToolStripSeparator8, Me.btnFLCambiarIDProdStk})
        Me.cmsFacturaLineas.Name = "cmsFacturaLineas"
        Me.cmsFacturaLineas.Size = New System.Drawing.Size(201, 66)
        '
        'btnFLVerAgrupacion
        '
        Me.btnFLVerAgrupacion.Name = "btnFLVerAgrupacion"
        Me.btnFLVerAgrupacion.Size = New System.Drawing.Size(280, 22)
        Me.btnFLVerAgrupacion.Text = "Ver Agrupación"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(277, 6)
        '
        'btnFLCambiarIDProdStk
        '
        Me.btnFLCambiarIDProdStk.Name = "btnFLCambiarIDProdStk"
        Me.btnFLCambiarIDProdStk.Size = New System.Drawing.Size(280, 22)
        Me.btnFLCambiarIDProdStk.Text = "Cambiar ID de Stock"
        '
        'cmsPrefactura
        '
        Me.cmsPrefactura.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFacturarPrefactura, Me.btnFacturarPrefacturaPrueba, Me.ToolStripSeparator2, Me.btnModificarPrefactura, Me.btnAnularPrefactura, Me.btnEliminarPrefactura, Me.ToolStripSeparator3, Me.btnImprimirRemitoPF, Me.btnImprimirRemitoSVPF, Me.btnImprimirRemitoPrefacturaModificaciones})
        Me.cmsPrefactura.Name = "cmsPrefactura"
        Me.cmsPrefactura.Size = New System.Drawing.Size(281, 220)
        '
        'btnFacturarPrefactura
        '
        Me.btnFacturarPrefactura.Name = "btnFacturarPrefactura"
        Me.btnFacturarPrefactura.Size = New System.Drawing.Size(280, 22)
        Me.btnFacturarPrefactura.Text = "Facturar"
        '
        'btnFacturarPrefacturaPrueba
        '
        Me.btnFacturarPrefacturaPrueba.Name = "btnFacturarPrefacturaPrueba"
        Me.btnFacturarPrefacturaPrueba.Size = New System.Drawing.Size(280, 22)
        Me.btnFacturarPrefacturaPrueba.Text = "Facturar (Prueba)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(277, 6)
        '
        'btnModificarPrefactura
        '
        Me.btnModificarPrefactura.Name = "btnModificarPrefactura"
        Me.btnModificarPrefactura.Size = New System.Drawing.Size(280, 22)
        Me.btnModificarPrefactura.Text = "Modificar Prefactura"
        '
        'btnAnularPrefactura
        '
        Me.btnAnularPrefactura.Name = "btnAnularPrefactura"
        Me.btnAnularPrefactura.Size = New System.Drawing.Size(280, 22)
        Me.btnAnularPrefactura.Text = "Anular Prefactura"
        '
        'btnEliminarPrefactura
        '
        Me.btnEliminarPrefactura.Image = Global.base.My.Resources.Resources.borrar
        Me.btnEliminarPrefactura.Name = "btnEliminarPrefactura"
        Me.btnEliminarPrefactura.Size = New System.Drawing.Size(280, 22)
        Me.btnEliminarPrefactura.Text = "Eliminar Prefactura"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(277, 6)
        '
        'btnImprimirRemitoPF
        '
        Me.btnImprimirRemitoPF.Name = "btnImprimirRemitoPF"
        Me.btnImprimirRemitoPF.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirRemitoPF.Text = "Imprimir Remito"
        '
        'btnImprimirRemitoSVPF
        '
        Me.btnImprimirRemitoSVPF.Name = "btnImprimirRemitoSVPF"
        Me.btnImprimirRemitoSVPF.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirRemitoSVPF.Text = "Imprimir Remito sin Valor"
        '
        'btnImprimirRemitoPrefacturaModificaciones
        '
        Me.btnImprimirRemitoPrefacturaModificaciones.Name = "btnImprimirRemitoPrefacturaModificaciones"
        Me.btnImprimirRemitoPrefacturaModificaciones.Size = New System.Drawing.Size(280, 22)
        Me.btnImprimirRemitoPrefacturaModificaciones.Text = "Imprimir Remito con Modificaciones"
        Me.btnImprimirRemitoPrefacturaModificaciones.Visible = False
        '
        'cmsPrefacturaLinea
        '
        Me.cmsPrefacturaLinea.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrefLinVerAgrupacion})
        Me.cmsPrefacturaLinea.Name = "cmsPrefacturaLinea"
        Me.cmsPrefacturaLinea.Size = New System.Drawing.Size(201, 22)
        '
        'btnPrefLinVerAgrupacion
        '
        Me.btnPrefLinVerAgrupacion.Name = "btnPrefLinVerAgrupacion"
        Me.btnPrefLinVerAgrupacion.Size = New System.Drawing.Size(280, 22)
        Me.btnPrefLinVerAgrupacion.Text = "Ver Agrupación"
        '
        'cmsRecibos
        '
        Me.cmsRecibos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CobranzaToolStripMenuItem, Me.ReImprimirReciboToolStripMenuItem})
        Me.cmsRecibos.Name = "cmsRecibos"
        Me.cmsRecibos.Size = New System.Drawing.Size(201, 44)
        '
        'CobranzaToolStripMenuItem
        '
        Me.CobranzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAnularRecibo, Me.btnEliminarRecibo})
        Me.CobranzaToolStripMenuItem.Name = "CobranzaToolStripMenuItem"
        Me.CobranzaToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.CobranzaToolStripMenuItem.Text = "Cobranza"
        '
        'btnAnularRecibo
        '
        Me.btnAnularRecibo.Name = "btnAnularRecibo"
        Me.btnAnularRecibo.Size = New System.Drawing.Size(280, 22)
        Me.btnAnularRecibo.Text = "Anular Recibo"
        '
        'btnEliminarRecibo
        '
        Me.btnEliminarRecibo.Image = Global.base.My.Resources.Resources.borrar
        Me.btnEliminarRecibo.Name = "btnEliminarRecibo"
        Me.btnEliminarRecibo.Size = New System.Drawing.Size(280, 22)
        Me.btnEliminarRecibo.Text = "Eliminar Recibo"
        '
        'ReImprimirReciboToolStripMenuItem
        '
        Me.ReImprimirReciboToolStripMenuItem.Name = "ReImprimirReciboToolStripMenuItem"
        Me.ReImprimirReciboToolStripMenuItem.Size = New System.Drawing.Size(280, 22)
        Me.ReImprimirReciboToolStripMenuItem.Text = "Re-Imprimir Recibo"
        '
        'cmsRemitos
        '
        Me.cmsRemitos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEntregado, Me.btnReimprimirRemito})
        Me.cmsRemitos.Name = "cmsRemitos"
        Me.cmsRemitos.Size = New System.Drawing.Size(201, 44)
        '
        'btnEntregado
        '
        Me.btnEntregado.Name = "btnEntregado"
        Me.btnEntregado.Size = New System.Drawing.Size(280, 22)
        Me.btnEntregado.Text = "Entregado"
        '
        'btnReimprimirRemito
        '
        Me.btnReimprimirRemito.Name = "btnReimprimirRemito"
        Me.btnReimprimirRemito.Size = New System.Drawing.Size(280, 22)
        Me.btnReimprimirRemito.Text = "Re-Imprimir Remito"
        '
        'cmsReimprimirPresup
        '
        Me.cmsReimprimirPresup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnReimprimirPresupuesto})
        Me.cmsReimprimirPresup.Name = "cmsReimprimirPresup"
        Me.cmsReimprimirPresup.Size = New System.Drawing.Size(201, 22)
        '
        'btnReimprimirPresupuesto
        '
        Me.btnReimprimirPresupuesto.Name = "btnReimprimirPresupuesto"
        Me.btnReimprimirPresupuesto.Size = New System.Drawing.Size(280, 22)
        Me.btnReimprimirPresupuesto.Text = "Re-Imprimir Presupuesto"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.pbxStar1, "1")
        Me.ToolTip1.SetToolTip(Me.pbxStar2, "2")
        Me.ToolTip1.SetToolTip(Me.pbxStar3, "3")
        Me.ToolTip1.SetToolTip(Me.pbxStar4, "4")
        Me.ToolTip1.SetToolTip(Me.pbxComAnt, "Mes anterior")
        Me.ToolTip1.SetToolTip(Me.pbxComSig, "Mes siguiente")
        '
        'FrmGestionCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 710)
        Me.Controls.Add(Me.tabGestion)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "FrmGestionCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestión del Cliente"
        Me.cmsReimprimirPresup.ResumeLayout(False)
        Me.cmsRemitos.ResumeLayout(False)
        Me.cmsRecibos.ResumeLayout(False)
        Me.cmsPrefacturaLinea.ResumeLayout(False)
        Me.cmsPrefactura.ResumeLayout(False)
        Me.cmsFacturaLineas.ResumeLayout(False)
        Me.cmsFacturas.ResumeLayout(False)
        Me.tablaSaldos2.ResumeLayout(False)
        Me.tablaSaldos2.PerformLayout()
        Me.tablaSaldos.ResumeLayout(False)
        Me.tablaSaldos.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbxStar4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxStar3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxStar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxStar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResponder.ResumeLayout(False)
        Me.pnlResponder.PerformLayout()
        Me.pnlDialogos.ResumeLayout(False)
        Me.pnlDialogos.PerformLayout()
        Me.spcDialogos.Panel1.ResumeLayout(False)
        Me.spcDialogos.Panel2.ResumeLayout(False)
        CType(Me.spcDialogos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcDialogos.ResumeLayout(False)
        CType(Me.pbxComSig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxComAnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.dgvComunicacion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcComunicaciones.Panel1.ResumeLayout(False)
        Me.spcComunicaciones.Panel2.ResumeLayout(False)
        CType(Me.spcComunicaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcComunicaciones.ResumeLayout(False)
        Me.tbpComunicaciones.ResumeLayout(False)
        Me.tbpComunicaciones.PerformLayout()
        Me.tsRecibo.ResumeLayout(False)
        Me.tsRecibo.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.dgvPagosRecibo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxReciboPagos.ResumeLayout(False)
        Me.gbxReciboPagos.PerformLayout()
        CType(Me.dgvReciboLinea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxReciboLn.ResumeLayout(False)
        Me.gbxReciboLn.PerformLayout()
        Me.splitReciboDetalle.Panel1.ResumeLayout(False)
        Me.splitReciboDetalle.Panel2.ResumeLayout(False)
        CType(Me.splitReciboDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitReciboDetalle.ResumeLayout(False)
        CType(Me.dgvRecibos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxRecibo.ResumeLayout(False)
        Me.gbxRecibo.PerformLayout()
        Me.splitRecibos.Panel1.ResumeLayout(False)
        Me.splitRecibos.Panel2.ResumeLayout(False)
        CType(Me.splitRecibos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitRecibos.ResumeLayout(False)
        Me.tbpRecibos.ResumeLayout(False)
        Me.tbpRecibos.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tbpCuenta.ResumeLayout(False)
        Me.tbpCuenta.PerformLayout()
        Me.tstpModificarCuotas.ResumeLayout(False)
        Me.tstpModificarCuotas.PerformLayout()
        Me.tsFactura.ResumeLayout(False)
        Me.tsFactura.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvPrefacturaLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxPrefacturaLinea.ResumeLayout(False)
        Me.gbxPrefacturaLinea.PerformLayout()
        CType(Me.dgvPrefactura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxPrefactura.ResumeLayout(False)
        Me.gbxPrefactura.PerformLayout()
        Me.splitPrefactura.Panel1.ResumeLayout(False)
        Me.splitPrefactura.Panel2.ResumeLayout(False)
        CType(Me.splitPrefactura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitPrefactura.ResumeLayout(False)
        CType(Me.dgvFacturaLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxLineasCompras.ResumeLayout(False)
        Me.gbxLineasCompras.PerformLayout()
        CType(Me.dgvFacturas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxComprobantes.ResumeLayout(False)
        Me.gbxComprobantes.PerformLayout()
        Me.splitVentas.Panel1.ResumeLayout(False)
        Me.splitVentas.Panel2.ResumeLayout(False)
        CType(Me.splitVentas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitVentas.ResumeLayout(False)
        Me.splitVentaPrefactura.Panel1.ResumeLayout(False)
        Me.splitVentaPrefactura.Panel2.ResumeLayout(False)
        CType(Me.splitVentaPrefactura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitVentaPrefactura.ResumeLayout(False)
        CType(Me.foto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpVentas.ResumeLayout(False)
        Me.tbpVentas.PerformLayout()
        Me.tabGestion.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabGestion As TabControl
    Friend WithEvents tbpVentas As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents dtpHastaVenta As DateTimePicker
    Friend WithEvents Label11 As Label
    Friend WithEvents dtpDesdeVenta As DateTimePicker
    Friend WithEvents btnBuscarCompra As Button
    Friend WithEvents gbxLineasCompras As GroupBox
    Friend WithEvents gbxComprobantes As GroupBox
    Friend WithEvents dgvFacturas As DataGridView
    Friend WithEvents cmsFacturas As ContextMenuStrip
    Friend WithEvents cmsRemitos As ContextMenuStrip
    Friend WithEvents btnEntregado As ToolStripMenuItem
    Friend WithEvents cmsReimprimirPresup As ContextMenuStrip
    Friend WithEvents btnReimprimirPresupuesto As ToolStripMenuItem
    Friend WithEvents tbpRecibos As TabPage
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents dtpHastaRecibo As DateTimePicker
    Friend WithEvents Label7 As Label
    Friend WithEvents dtpDesdeRecibo As DateTimePicker
    Friend WithEvents btnBuscarRecibo As Button
    Friend WithEvents gbxReciboPagos As GroupBox
    Friend WithEvents dgvPagosRecibo As DataGridView
    Friend WithEvents gbxReciboLn As GroupBox
    Friend WithEvents dgvReciboLinea As DataGridView
    Friend WithEvents gbxRecibo As GroupBox
    Friend WithEvents dgvRecibos As DataGridView
    Friend WithEvents tbpCuenta As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents dtpHastaCuenta As DateTimePicker
    Friend WithEvents Label8 As Label
    Friend WithEvents dtpDesdeCuenta As DateTimePicker
    Friend WithEvents btnBuscarCuenta As Button
    Friend WithEvents cmsRecibos As ContextMenuStrip
    Friend WithEvents CobranzaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnAnularRecibo As ToolStripMenuItem
    Friend WithEvents btnReimprimirRemito As ToolStripMenuItem
    Friend WithEvents ReImprimirReciboToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents foto As PictureBox
    Friend WithEvents splitVentas As SplitContainer
    Friend WithEvents tablaSaldos As TableLayoutPanel
    Friend WithEvents tsRecibo As ToolStrip
    Friend WithEvents btnNuevoRecibo As ToolStripMenuItem
    Friend WithEvents tsbRecibo As ToolStripDropDownButton
    Friend WithEvents tbpComunicaciones As TabPage
    Friend WithEvents txtContenidoCom As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents spcComunicaciones As SplitContainer
    Friend WithEvents btnComNueva As Button
    Friend WithEvents dgvComunicacion As DataGridView
    Friend WithEvents spcDialogos As SplitContainer
    Friend WithEvents pnlDialogos As Panel
    Friend WithEvents Label12 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents Label16 As Label

    ''' <summary>The sales class of the invoice chosen in dgvFacturas (btnCorregirPagosFactura's).</summary>
    Private ReadOnly Property FacturaAux As ClsFacturaVta
        Get
            Return ClsFacVta
        End Get
    End Property
End Class
