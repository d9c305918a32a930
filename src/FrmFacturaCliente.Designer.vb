Partial Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FechaLabel As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFacturaCliente))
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
        Me.gbxLineas = New System.Windows.Forms.GroupBox()
        Me.btnUbicacion = New System.Windows.Forms.Button()
        Me.lblError = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnRefinanciacion = New System.Windows.Forms.Button()
        Me.btnBuscarServicio = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxDeposito = New System.Windows.Forms.ComboBox()
        Me.btnPromociones = New System.Windows.Forms.Button()
        Me.btnBuscarProducto = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCodigoProducto = New System.Windows.Forms.TextBox()
        Me.dgvLineas = New System.Windows.Forms.DataGridView()
        Me.colCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.codBarra = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProdStkIds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Precio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bonificacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IVA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.coldeposito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDepositoOriginal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.producto_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.trabajo_orden_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.promocion_linea_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.producto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.v_deposito_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLstLineas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsLinea = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnAgregarRedondeo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarPrecio = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPromoProducto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAgregarDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDetalleCombo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEliminarLinea = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarTodaLinea = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVerAgrupacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBuscarStockActual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.gbxProdPed = New System.Windows.Forms.GroupBox()
        Me.btnModificarCliente = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLegajo = New System.Windows.Forms.TextBox()
        Me.cbxTipo = New System.Windows.Forms.ComboBox()
        Me.cbxVendedor = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSuc = New System.Windows.Forms.Label()
        Me.txtNroFact = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtObservacion = New System.Windows.Forms.TextBox()
        Me.gbxDatosFactura = New System.Windows.Forms.GroupBox()
        Me.foto = New System.Windows.Forms.PictureBox()
        Me.ucBuscador = New modTesoreria.GridFinder()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnAddPago = New System.Windows.Forms.Button()
        Me.cbxFormaPago = New System.Windows.Forms.ComboBox()
        Me.lblTotalCuotas = New System.Windows.Forms.Label()
        Me.pnlCuotas = New System.Windows.Forms.Panel()
        Me.lblImporteMoneda = New System.Windows.Forms.Label()
        Me.lblImporte = New System.Windows.Forms.Label()
        Me.txtMontoMoneda = New System.Windows.Forms.TextBox()
        Me.nudCuotas = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMonto = New System.Windows.Forms.TextBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnGuardar = New System.Windows.Forms.ToolStripButton()
        Me.btnSalir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.PrincipalPanel = New System.Windows.Forms.Panel()
        Me.gbxPagos = New System.Windows.Forms.GroupBox()
        Me.dgvPago = New System.Windows.Forms.DataGridView()
        Me.formapagoDataGridView = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ImportePesos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.importeDataGridView = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.loteDataGridView = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cuponDataGridView = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Conciliado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsPagos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnAgregarPago = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarPago = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEliminarPago = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVuelto = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAnularCupon = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBuscarAnticipo = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTotalPago = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCantProductos = New System.Windows.Forms.Label()
        Me.lblTotalFactura = New System.Windows.Forms.Label()
        Me.lblDiferencia = New System.Windows.Forms.Label()
        Me.lblFinanciacion = New System.Windows.Forms.Label()
        Me.lblPromocion = New System.Windows.Forms.Label()
        Me.erpError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkRetiroPosterior = New System.Windows.Forms.CheckBox()
        FechaLabel = New System.Windows.Forms.Label()
        Me.gbxLineas.SuspendLayout()
        CType(Me.dgvLineas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsLinea.SuspendLayout()
        Me.gbxProdPed.SuspendLayout()
        Me.gbxDatosFactura.SuspendLayout()
        CType(Me.foto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.pnlCuotas.SuspendLayout()
        CType(Me.nudCuotas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.PrincipalPanel.SuspendLayout()
        Me.gbxPagos.SuspendLayout()
        CType(Me.dgvPago, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPagos.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.erpError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FechaLabel
        '
        FechaLabel.AutoSize = True
        FechaLabel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FechaLabel.ForeColor = System.Drawing.Color.White
        FechaLabel.Location = New System.Drawing.Point(485, 23)
        FechaLabel.Name = "FechaLabel"
        FechaLabel.Size = New System.Drawing.Size(45, 13)
        FechaLabel.TabIndex = 165
        FechaLabel.Text = "Fecha:"
        '
        'gbxLineas
        '
        Me.gbxLineas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxLineas.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxLineas.Controls.Add(Me.btnUbicacion)
        Me.gbxLineas.Controls.Add(Me.lblError)
        Me.gbxLineas.Controls.Add(Me.Label2)
        Me.gbxLineas.Controls.Add(Me.btnRefinanciacion)
        Me.gbxLineas.Controls.Add(Me.btnBuscarServicio)
        Me.gbxLineas.Controls.Add(Me.Label3)
        Me.gbxLineas.Controls.Add(Me.cbxDeposito)
        Me.gbxLineas.Controls.Add(Me.btnPromociones)
        Me.gbxLineas.Controls.Add(Me.btnBuscarProducto)
        Me.gbxLineas.Controls.Add(Me.Label13)
        Me.gbxLineas.Controls.Add(Me.txtCodigoProducto)
        Me.gbxLineas.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxLineas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxLineas.Location = New System.Drawing.Point(8, 91)
        Me.gbxLineas.Name = "gbxLineas"
        Me.gbxLineas.Size = New System.Drawing.Size(859, 82)
        Me.gbxLineas.TabIndex = 1
        Me.gbxLineas.TabStop = False
        Me.gbxLineas.Text = "Agregar Línea"
        '
        'btnUbicacion
        '
        Me.btnUbicacion.ForeColor = System.Drawing.Color.Black
        Me.btnUbicacion.Location = New System.Drawing.Point(336, 15)
        Me.btnUbicacion.Name = "btnUbicacion"
        Me.btnUbicacion.Size = New System.Drawing.Size(32, 32)
        Me.btnUbicacion.TabIndex = 179
        Me.btnUbicacion.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BackColor = System.Drawing.Color.Red
        Me.lblError.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.White
        Me.lblError.Location = New System.Drawing.Point(374, 15)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(153, 13)
        Me.lblError.TabIndex = 178
        Me.lblError.Text = "Límite de líneas superado"
        Me.lblError.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(6, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 176
        Me.Label2.Text = "Depósito:"
        '
        'btnRefinanciacion
        '
        Me.btnRefinanciacion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefinanciacion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefinanciacion.ForeColor = System.Drawing.Color.Black
        Me.btnRefinanciacion.Image = CType(resources.GetObject("btnRefinanciacion.Image"), System.Drawing.Image)
        Me.btnRefinanciacion.Location = New System.Drawing.Point(624, 52)
        Me.btnRefinanciacion.Name = "btnRefinanciacion"
        Me.btnRefinanciacion.Size = New System.Drawing.Size(115, 25)
        Me.btnRefinanciacion.TabIndex = 3
        Me.btnRefinanciacion.Text = "Refinanciacion"
        Me.btnRefinanciacion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnRefinanciacion, "Buscar Servicio")
        Me.btnRefinanciacion.UseVisualStyleBackColor = True
        '
        'btnBuscarServicio
        '
        Me.btnBuscarServicio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarServicio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarServicio.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarServicio.Image = CType(resources.GetObject("btnBuscarServicio.Image"), System.Drawing.Image)
        Me.btnBuscarServicio.Location = New System.Drawing.Point(745, 52)
        Me.btnBuscarServicio.Name = "btnBuscarServicio"
        Me.btnBuscarServicio.Size = New System.Drawing.Size(98, 25)
        Me.btnBuscarServicio.TabIndex = 4
        Me.btnBuscarServicio.Text = "Concepto"
        Me.btnBuscarServicio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscarServicio, "Buscar Servicio")
        Me.btnBuscarServicio.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(643, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 172
        Me.Label3.Text = "Promociones:"
        Me.Label3.Visible = False
        '
        'cbxDeposito
        '
        Me.cbxDeposito.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDeposito.Enabled = False
        Me.cbxDeposito.FormattingEnabled = True
        Me.cbxDeposito.Location = New System.Drawing.Point(71, 21)
        Me.cbxDeposito.Name = "cbxDeposito"
        Me.cbxDeposito.Size = New System.Drawing.Size(259, 22)
        Me.cbxDeposito.TabIndex = 0
        '
        'btnPromociones
        '
        Me.btnPromociones.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPromociones.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPromociones.ForeColor = System.Drawing.Color.Black
        Me.btnPromociones.Image = CType(resources.GetObject("btnPromociones.Image"), System.Drawing.Image)
        Me.btnPromociones.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPromociones.Location = New System.Drawing.Point(745, 15)
        Me.btnPromociones.Name = "btnPromociones"
        Me.btnPromociones.Size = New System.Drawing.Size(98, 23)
        Me.btnPromociones.TabIndex = 3
        Me.btnPromociones.Text = "Buscar"
        Me.btnPromociones.UseVisualStyleBackColor = True
        Me.btnPromociones.Visible = False
        '
        'btnBuscarProducto
        '
        Me.btnBuscarProducto.Enabled = False
        Me.btnBuscarProducto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarProducto.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarProducto.Image = CType(resources.GetObject("btnBuscarProducto.Image"), System.Drawing.Image)
        Me.btnBuscarProducto.Location = New System.Drawing.Point(298, 47)
        Me.btnBuscarProducto.Name = "btnBuscarProducto"
        Me.btnBuscarProducto.Size = New System.Drawing.Size(32, 29)
        Me.btnBuscarProducto.TabIndex = 2
        Me.btnBuscarProducto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnBuscarProducto, "Buscar Producto")
        Me.btnBuscarProducto.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(5, 58)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 13)
        Me.Label13.TabIndex = 153
        Me.Label13.Text = "Código:"
        '
        'txtCodigoProducto
        '
        Me.txtCodigoProducto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoProducto.Location = New System.Drawing.Point(71, 55)
        Me.txtCodigoProducto.Name = "txtCodigoProducto"
        Me.txtCodigoProducto.Size = New System.Drawing.Size(219, 21)
        Me.txtCodigoProducto.TabIndex = 0
        '
        'dgvLineas
        '
        Me.dgvLineas.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.dgvLineas.AllowUserToAddRows = False
        Me.dgvLineas.AllowUserToDeleteRows = False
        Me.dgvLineas.AllowUserToOrderColumns = True
        Me.dgvLineas.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvLineas.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLineas.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvLineas.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvLineas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvLineas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCantidad, Me.codBarra, Me.colProdStkIds, Me.descripcion, Me.Precio, Me.bonificacion, Me.IVA, Me.SubTotal, Me.coldeposito, Me.colDepositoOriginal, Me.producto_id, Me.trabajo_orden_id, Me.promocion_linea_id, Me.producto, Me.v_deposito_id, Me.colLstLineas})
        Me.dgvLineas.ContextMenuStrip = Me.cmsLinea
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLineas.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvLineas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLineas.Location = New System.Drawing.Point(3, 18)
        Me.dgvLineas.Name = "dgvLineas"
        Me.dgvLineas.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLineas.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvLineas.RowHeadersVisible = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dgvLineas.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvLineas.RowTemplate.Height = 24
        Me.dgvLineas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLineas.Size = New System.Drawing.Size(853, 152)
        Me.dgvLineas.TabIndex = 42
        '
        'colCantidad
        '
        Me.colCantidad.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colCantidad.DataPropertyName = "cant"
        Me.colCantidad.HeaderText = "#"
        Me.colCantidad.Name = "colCantidad"
        Me.colCantidad.ReadOnly = True
        Me.colCantidad.Width = 42
        '
        'codBarra
        '
        Me.codBarra.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.codBarra.DataPropertyName = "cod_bar"
        Me.codBarra.HeaderText = "Código"
        Me.codBarra.Name = "codBarra"
        Me.codBarra.ReadOnly = True
        Me.codBarra.Width = 76
        '
        'colProdStkIds
        '
        Me.colProdStkIds.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colProdStkIds.DataPropertyName = "vProductoStkIDs"
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colProdStkIds.DefaultCellStyle = DataGridViewCellStyle5
        Me.colProdStkIds.HeaderText = "ID"
        Me.colProdStkIds.Name = "colProdStkIds"
        Me.colProdStkIds.ReadOnly = True
        Me.colProdStkIds.Visible = False
        Me.colProdStkIds.Width = 130
        '
        'descripcion
        '
        Me.descripcion.DataPropertyName = "descripcion"
        Me.descripcion.HeaderText = "Descripción"
        Me.descripcion.Name = "descripcion"
        Me.descripcion.ReadOnly = True
        Me.descripcion.Width = 200
        '
        'Precio
        '
        Me.Precio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Precio.DataPropertyName = "precio"
        DataGridViewCellStyle6.Format = "C2"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Precio.DefaultCellStyle = DataGridViewCellStyle6
        Me.Precio.HeaderText = "Precio"
        Me.Precio.Name = "Precio"
        Me.Precio.ReadOnly = True
        Me.Precio.Width = 70
        '
        'bonificacion
        '
        Me.bonificacion.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.bonificacion.DataPropertyName = "bonificacion"
        DataGridViewCellStyle7.Format = "C2"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.bonificacion.DefaultCellStyle = DataGridViewCellStyle7
        Me.bonificacion.HeaderText = "Bonif."
        Me.bonificacion.Name = "bonificacion"
        Me.bonificacion.ReadOnly = True
        Me.bonificacion.Width = 66
        '
        'IVA
        '
        Me.IVA.DataPropertyName = "vImporteIva"
        DataGridViewCellStyle8.Format = "N2"
        Me.IVA.DefaultCellStyle = DataGridViewCellStyle8
        Me.IVA.HeaderText = "I.V.A."
        Me.IVA.Name = "IVA"
        Me.IVA.ReadOnly = True
        Me.IVA.Visible = False
        Me.IVA.Width = 70
        '
        'SubTotal
        '
        Me.SubTotal.DataPropertyName = "v_Subtotal"
        DataGridViewCellStyle9.Format = "C2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.SubTotal.DefaultCellStyle = DataGridViewCellStyle9
        Me.SubTotal.HeaderText = "Sub Total"
        Me.SubTotal.Name = "SubTotal"
        Me.SubTotal.ReadOnly = True
        Me.SubTotal.Width = 80
        '
        'coldeposito
        '
        Me.coldeposito.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.coldeposito.DataPropertyName = "deposito"
        Me.coldeposito.HeaderText = "Deposito"
        Me.coldeposito.Name = "coldeposito"
        Me.coldeposito.ReadOnly = True
        Me.coldeposito.Width = 88
        '
        'colDepositoOriginal
        '
        Me.colDepositoOriginal.DataPropertyName = "DepositoOriginal"
        Me.colDepositoOriginal.HeaderText = "Deposito Original"
        Me.colDepositoOriginal.Name = "colDepositoOriginal"
        Me.colDepositoOriginal.ReadOnly = True
        Me.colDepositoOriginal.Visible = False
        Me.colDepositoOriginal.Width = 200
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
        'v_deposito_id
        '
        Me.v_deposito_id.HeaderText = "v_deposito_id"
        Me.v_deposito_id.Name = "v_deposito_id"
        Me.v_deposito_id.ReadOnly = True
        Me.v_deposito_id.Visible = False
        '
        'colLstLineas
        '
        Me.colLstLineas.DataPropertyName = "lstFacturaLinea"
        Me.colLstLineas.HeaderText = "Lineas"
        Me.colLstLineas.Name = "colLstLineas"
        Me.colLstLineas.ReadOnly = True
        Me.colLstLineas.Visible = False
        '
        'cmsLinea
        '
        Me.cmsLinea.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarRedondeo, Me.btnModificarPrecio, Me.ToolStripSeparator1, Me.btnPromoProducto, Me.btnAgregarDesc, Me.ToolStripSeparator2, Me.btnDetalleCombo, Me.ToolStripSeparator4, Me.btnEliminarLinea, Me.btnEliminarTodaLinea, Me.ToolStripSeparator5, Me.btnVerAgrupacion, Me.btnBuscarStockActual})
        Me.cmsLinea.Name = "cmsLinea"
        Me.cmsLinea.Size = New System.Drawing.Size(187, 226)
        '
        'btnAgregarRedondeo
        '
        Me.btnAgregarRedondeo.Name = "btnAgregarRedondeo"
        Me.btnAgregarRedondeo.Size = New System.Drawing.Size(186, 22)
        Me.btnAgregarRedondeo.Text = "Agregar Redondeo"
        Me.btnAgregarRedondeo.Visible = False
        '
        'btnModificarPrecio
        '
        Me.btnModificarPrecio.Name = "btnModificarPrecio"
        Me.btnModificarPrecio.Size = New System.Drawing.Size(186, 22)
        Me.btnModificarPrecio.Text = "Modificar Precio"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(183, 6)
        '
        'btnPromoProducto
        '
        Me.btnPromoProducto.Name = "btnPromoProducto"
        Me.btnPromoProducto.Size = New System.Drawing.Size(186, 22)
        Me.btnPromoProducto.Text = "Promocion"
        '
        'btnAgregarDesc
        '
        Me.btnAgregarDesc.Name = "btnAgregarDesc"
        Me.btnAgregarDesc.Size = New System.Drawing.Size(186, 22)
        Me.btnAgregarDesc.Text = "Agregar Descripción"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(183, 6)
        '
        'btnDetalleCombo
        '
        Me.btnDetalleCombo.Name = "btnDetalleCombo"
        Me.btnDetalleCombo.Size = New System.Drawing.Size(186, 22)
        Me.btnDetalleCombo.Text = "Detalle Combo"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(183, 6)
        '
        'btnEliminarLinea
        '
        Me.btnEliminarLinea.Image = CType(resources.GetObject("btnEliminarLinea.Image"), System.Drawing.Image)
        Me.btnEliminarLinea.Name = "btnEliminarLinea"
        Me.btnEliminarLinea.Size = New System.Drawing.Size(186, 22)
        Me.btnEliminarLinea.Text = "Eliminar"
        '
        'btnEliminarTodaLinea
        '
        Me.btnEliminarTodaLinea.Name = "btnEliminarTodaLinea"
        Me.btnEliminarTodaLinea.Size = New System.Drawing.Size(186, 22)
        Me.btnEliminarTodaLinea.Text = "Eliminar Toda la linea"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(183, 6)
        '
        'btnVerAgrupacion
        '
        Me.btnVerAgrupacion.Image = CType(resources.GetObject("btnVerAgrupacion.Image"), System.Drawing.Image)
        Me.btnVerAgrupacion.Name = "btnVerAgrupacion"
        Me.btnVerAgrupacion.Size = New System.Drawing.Size(186, 22)
        Me.btnVerAgrupacion.Text = "Ver Agrupacion"
        '
        'btnBuscarStockActual
        '
        Me.btnBuscarStockActual.Name = "btnBuscarStockActual"
        Me.btnBuscarStockActual.Size = New System.Drawing.Size(186, 22)
        Me.btnBuscarStockActual.Text = "Buscar Stock Actual"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(184, 6)
        '
        'gbxProdPed
        '
        Me.gbxProdPed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxProdPed.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxProdPed.Controls.Add(Me.btnModificarCliente)
        Me.gbxProdPed.Controls.Add(FechaLabel)
        Me.gbxProdPed.Controls.Add(Me.Label8)
        Me.gbxProdPed.Controls.Add(Me.dtpFecha)
        Me.gbxProdPed.Controls.Add(Me.Label7)
        Me.gbxProdPed.Controls.Add(Me.txtLegajo)
        Me.gbxProdPed.Controls.Add(Me.cbxTipo)
        Me.gbxProdPed.Controls.Add(Me.cbxVendedor)
        Me.gbxProdPed.Controls.Add(Me.Label5)
        Me.gbxProdPed.Controls.Add(Me.Label4)
        Me.gbxProdPed.Controls.Add(Me.lblSuc)
        Me.gbxProdPed.Controls.Add(Me.txtNroFact)
        Me.gbxProdPed.Controls.Add(Me.Label1)
        Me.gbxProdPed.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxProdPed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxProdPed.Location = New System.Drawing.Point(7, 3)
        Me.gbxProdPed.Name = "gbxProdPed"
        Me.gbxProdPed.Size = New System.Drawing.Size(860, 82)
        Me.gbxProdPed.TabIndex = 0
        Me.gbxProdPed.TabStop = False
        Me.gbxProdPed.Text = "Datos Factura"
        '
        'btnModificarCliente
        '
        Me.btnModificarCliente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnModificarCliente.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificarCliente.ForeColor = System.Drawing.Color.Black
        Me.btnModificarCliente.Image = CType(resources.GetObject("btnModificarCliente.Image"), System.Drawing.Image)
        Me.btnModificarCliente.Location = New System.Drawing.Point(769, 17)
        Me.btnModificarCliente.Name = "btnModificarCliente"
        Me.btnModificarCliente.Size = New System.Drawing.Size(75, 51)
        Me.btnModificarCliente.TabIndex = 178
        Me.btnModificarCliente.Text = "&Cliente"
        Me.btnModificarCliente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnModificarCliente.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(6, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 16)
        Me.Label8.TabIndex = 177
        Me.Label8.Text = "Legajo:"
        '
        'dtpFecha
        '
        Me.dtpFecha.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecha.Location = New System.Drawing.Point(536, 18)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(88, 21)
        Me.dtpFecha.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(337, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 13)
        Me.Label7.TabIndex = 164
        Me.Label7.Text = "Tipo:"
        '
        'txtLegajo
        '
        Me.txtLegajo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLegajo.Location = New System.Drawing.Point(81, 48)
        Me.txtLegajo.Name = "txtLegajo"
        Me.txtLegajo.Size = New System.Drawing.Size(210, 21)
        Me.txtLegajo.TabIndex = 3
        '
        'cbxTipo
        '
        Me.cbxTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxTipo.Enabled = False
        Me.cbxTipo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxTipo.FormattingEnabled = True
        Me.cbxTipo.Location = New System.Drawing.Point(379, 20)
        Me.cbxTipo.Name = "cbxTipo"
        Me.cbxTipo.Size = New System.Drawing.Size(87, 21)
        Me.cbxTipo.TabIndex = 1
        '
        'cbxVendedor
        '
        Me.cbxVendedor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbxVendedor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbxVendedor.FormattingEnabled = True
        Me.cbxVendedor.Location = New System.Drawing.Point(379, 47)
        Me.cbxVendedor.Name = "cbxVendedor"
        Me.cbxVendedor.Size = New System.Drawing.Size(245, 22)
        Me.cbxVendedor.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(141, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "-"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(297, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 16)
        Me.Label4.TabIndex = 173
        Me.Label4.Text = "Vendedor:"
        '
        'lblSuc
        '
        Me.lblSuc.AutoSize = True
        Me.lblSuc.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblSuc.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSuc.Location = New System.Drawing.Point(96, 22)
        Me.lblSuc.Name = "lblSuc"
        Me.lblSuc.Size = New System.Drawing.Size(39, 14)
        Me.lblSuc.TabIndex = 47
        Me.lblSuc.Text = "0001"
        '
        'txtNroFact
        '
        Me.txtNroFact.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNroFact.Location = New System.Drawing.Point(159, 20)
        Me.txtNroFact.MaxLength = 8
        Me.txtNroFact.Name = "txtNroFact"
        Me.txtNroFact.Size = New System.Drawing.Size(132, 21)
        Me.txtNroFact.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nro. Factura:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(5, 462)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 167
        Me.Label6.Text = "Observación"
        '
        'txtObservacion
        '
        Me.txtObservacion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtObservacion.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacion.Location = New System.Drawing.Point(88, 462)
        Me.txtObservacion.Multiline = True
        Me.txtObservacion.Name = "txtObservacion"
        Me.txtObservacion.Size = New System.Drawing.Size(295, 29)
        Me.txtObservacion.TabIndex = 3
        '
        'gbxDatosFactura
        '
        Me.gbxDatosFactura.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxDatosFactura.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxDatosFactura.Controls.Add(Me.foto)
        Me.gbxDatosFactura.Controls.Add(Me.dgvLineas)
        Me.gbxDatosFactura.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxDatosFactura.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxDatosFactura.Location = New System.Drawing.Point(8, 179)
        Me.gbxDatosFactura.Name = "gbxDatosFactura"
        Me.gbxDatosFactura.Size = New System.Drawing.Size(859, 173)
        Me.gbxDatosFactura.TabIndex = 165
        Me.gbxDatosFactura.TabStop = False
        Me.gbxDatosFactura.Text = "Items"
        '
        'foto
        '
        Me.foto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.foto.Location = New System.Drawing.Point(755, 9)
        Me.foto.Name = "foto"
        Me.foto.Size = New System.Drawing.Size(104, 88)
        Me.foto.TabIndex = 175
        Me.foto.TabStop = False
        '
        'ucBuscador
        '
        Me.ucBuscador.Location = New System.Drawing.Point(201, 10)
        Me.ucBuscador.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ucBuscador.Name = "ucBuscador"
        Me.ucBuscador.Size = New System.Drawing.Size(256, 72)
        Me.ucBuscador.TabIndex = 179
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox4.Controls.Add(Me.btnAddPago)
        Me.GroupBox4.Controls.Add(Me.cbxFormaPago)
        Me.GroupBox4.Controls.Add(Me.lblTotalCuotas)
        Me.GroupBox4.Controls.Add(Me.pnlCuotas)
        Me.GroupBox4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(11, 358)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(372, 98)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Forma Pago"
        '
        'btnAddPago
        '
        Me.btnAddPago.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddPago.ForeColor = System.Drawing.Color.Black
        Me.btnAddPago.Image = CType(resources.GetObject("btnAddPago.Image"), System.Drawing.Image)
        Me.btnAddPago.Location = New System.Drawing.Point(340, 18)
        Me.btnAddPago.Name = "btnAddPago"
        Me.btnAddPago.Size = New System.Drawing.Size(27, 21)
        Me.btnAddPago.TabIndex = 184
        Me.btnAddPago.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnAddPago, "Agregar Forma de Pago")
        Me.btnAddPago.UseVisualStyleBackColor = True
        '
        'cbxFormaPago
        '
        Me.cbxFormaPago.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFormaPago.DropDownWidth = 250
        Me.cbxFormaPago.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxFormaPago.FormattingEnabled = True
        Me.cbxFormaPago.Location = New System.Drawing.Point(9, 21)
        Me.cbxFormaPago.Name = "cbxFormaPago"
        Me.cbxFormaPago.Size = New System.Drawing.Size(175, 24)
        Me.cbxFormaPago.TabIndex = 0
        '
        'lblTotalCuotas
        '
        Me.lblTotalCuotas.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTotalCuotas.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblTotalCuotas.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCuotas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTotalCuotas.Location = New System.Drawing.Point(6, 51)
        Me.lblTotalCuotas.Name = "lblTotalCuotas"
        Me.lblTotalCuotas.Size = New System.Drawing.Size(178, 18)
        Me.lblTotalCuotas.TabIndex = 179
        Me.lblTotalCuotas.Text = "Precio Final: $0"
        Me.lblTotalCuotas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlCuotas
        '
        Me.pnlCuotas.Controls.Add(Me.lblImporteMoneda)
        Me.pnlCuotas.Controls.Add(Me.lblImporte)
        Me.pnlCuotas.Controls.Add(Me.txtMontoMoneda)
        Me.pnlCuotas.Controls.Add(Me.nudCuotas)
        Me.pnlCuotas.Controls.Add(Me.Label11)
        Me.pnlCuotas.Controls.Add(Me.txtMonto)
        Me.pnlCuotas.Location = New System.Drawing.Point(189, 15)
        Me.pnlCuotas.Name = "pnlCuotas"
        Me.pnlCuotas.Size = New System.Drawing.Size(149, 77)
        Me.pnlCuotas.TabIndex = 182
        '
        'lblImporteMoneda
        '
        Me.lblImporteMoneda.AutoSize = True
        Me.lblImporteMoneda.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteMoneda.ForeColor = System.Drawing.Color.White
        Me.lblImporteMoneda.Location = New System.Drawing.Point(23, 61)
        Me.lblImporteMoneda.Name = "lblImporteMoneda"
        Me.lblImporteMoneda.Size = New System.Drawing.Size(30, 13)
        Me.lblImporteMoneda.TabIndex = 189
        Me.lblImporteMoneda.Text = "U$S"
        Me.lblImporteMoneda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblImporteMoneda.Visible = False
        '
        'lblImporte
        '
        Me.lblImporte.AutoSize = True
        Me.lblImporte.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporte.ForeColor = System.Drawing.Color.White
        Me.lblImporte.Location = New System.Drawing.Point(23, 33)
        Me.lblImporte.Name = "lblImporte"
        Me.lblImporte.Size = New System.Drawing.Size(14, 13)
        Me.lblImporte.TabIndex = 188
        Me.lblImporte.Text = "$"
        Me.lblImporte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMontoMoneda
        '
        Me.txtMontoMoneda.Enabled = False
        Me.txtMontoMoneda.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMontoMoneda.Location = New System.Drawing.Point(59, 53)
        Me.txtMontoMoneda.Name = "txtMontoMoneda"
        Me.txtMontoMoneda.Size = New System.Drawing.Size(87, 21)
        Me.txtMontoMoneda.TabIndex = 187
        Me.txtMontoMoneda.Visible = False
        '
        'nudCuotas
        '
        Me.nudCuotas.Location = New System.Drawing.Point(60, 5)
        Me.nudCuotas.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCuotas.Name = "nudCuotas"
        Me.nudCuotas.Size = New System.Drawing.Size(50, 21)
        Me.nudCuotas.TabIndex = 182
        Me.nudCuotas.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(2, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 185
        Me.Label11.Text = "Cuotas:"
        '
        'txtMonto
        '
        Me.txtMonto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMonto.Location = New System.Drawing.Point(59, 30)
        Me.txtMonto.Name = "txtMonto"
        Me.txtMonto.Size = New System.Drawing.Size(87, 21)
        Me.txtMonto.TabIndex = 183
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ToolStrip2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnGuardar, Me.btnSalir, Me.ToolStripLabel1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(884, 37)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnGuardar
        '
        Me.btnGuardar.ForeColor = System.Drawing.Color.White
        Me.btnGuardar.Image = CType(resources.GetObject("btnGuardar.Image"), System.Drawing.Image)
        Me.btnGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGuardar.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(65, 34)
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSalir
        '
        Me.btnSalir.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSalir.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir.ForeColor = System.Drawing.Color.White
        Me.btnSalir.Image = CType(resources.GetObject("btnSalir.Image"), System.Drawing.Image)
        Me.btnSalir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(53, 34)
        Me.btnSalir.Text = "Volver"
        Me.btnSalir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(120, 1, 0, 2)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(0, 34)
        '
        'PrincipalPanel
        '
        Me.PrincipalPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrincipalPanel.Controls.Add(Me.gbxPagos)
        Me.PrincipalPanel.Controls.Add(Me.Label6)
        Me.PrincipalPanel.Controls.Add(Me.lblTotalPago)
        Me.PrincipalPanel.Controls.Add(Me.txtObservacion)
        Me.PrincipalPanel.Controls.Add(Me.GroupBox4)
        Me.PrincipalPanel.Controls.Add(Me.Panel4)
        Me.PrincipalPanel.Controls.Add(Me.gbxProdPed)
        Me.PrincipalPanel.Controls.Add(Me.gbxLineas)
        Me.PrincipalPanel.Controls.Add(Me.gbxDatosFactura)
        Me.PrincipalPanel.Enabled = False
        Me.PrincipalPanel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrincipalPanel.Location = New System.Drawing.Point(5, 40)
        Me.PrincipalPanel.Name = "PrincipalPanel"
        Me.PrincipalPanel.Size = New System.Drawing.Size(875, 536)
        Me.PrincipalPanel.TabIndex = 167
        '
        'gbxPagos
        '
        Me.gbxPagos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxPagos.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.gbxPagos.Controls.Add(Me.dgvPago)
        Me.gbxPagos.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPagos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbxPagos.Location = New System.Drawing.Point(386, 358)
        Me.gbxPagos.Name = "gbxPagos"
        Me.gbxPagos.Size = New System.Drawing.Size(481, 80)
        Me.gbxPagos.TabIndex = 168
        Me.gbxPagos.TabStop = False
        Me.gbxPagos.Text = "Pago Seleccionado"
        '
        'dgvPago
        '
        Me.dgvPago.AllowUserToAddRows = False
        Me.dgvPago.AllowUserToDeleteRows = False
        Me.dgvPago.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvPago.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvPago.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.formapagoDataGridView, Me.ImportePesos, Me.colVto, Me.importeDataGridView, Me.loteDataGridView, Me.cuponDataGridView, Me.Conciliado})
        Me.dgvPago.ContextMenuStrip = Me.cmsPagos
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPago.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPago.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPago.Location = New System.Drawing.Point(3, 17)
        Me.dgvPago.Name = "dgvPago"
        Me.dgvPago.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPago.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvPago.RowHeadersVisible = False
        Me.dgvPago.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPago.Size = New System.Drawing.Size(475, 60)
        Me.dgvPago.TabIndex = 0
        '
        'formapagoDataGridView
        '
        Me.formapagoDataGridView.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.formapagoDataGridView.DataPropertyName = "vFormaPago"
        Me.formapagoDataGridView.HeaderText = "Forma"
        Me.formapagoDataGridView.Name = "formapagoDataGridView"
        Me.formapagoDataGridView.ReadOnly = True
        Me.formapagoDataGridView.Width = 68
        '
        'ImportePesos
        '
        Me.ImportePesos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ImportePesos.DataPropertyName = "v_total"
        DataGridViewCellStyle12.Format = "C2"
        DataGridViewCellStyle12.NullValue = Nothing
        Me.ImportePesos.DefaultCellStyle = DataGridViewCellStyle12
        Me.ImportePesos.HeaderText = ""
        Me.ImportePesos.Name = "ImportePesos"
        Me.ImportePesos.ReadOnly = True
        Me.ImportePesos.Width = 19
        '
        'colVto
        '
        Me.colVto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colVto.DataPropertyName = "v_PrimerVencimiento"
        DataGridViewCellStyle13.Format = "MMMM yyyy"
        DataGridViewCellStyle13.NullValue = Nothing
        Me.colVto.DefaultCellStyle = DataGridViewCellStyle13
        Me.colVto.HeaderText = "Vto."
        Me.colVto.Name = "colVto"
        Me.colVto.ReadOnly = True
        Me.colVto.Width = 55
        '
        'importeDataGridView
        '
        Me.importeDataGridView.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.importeDataGridView.DataPropertyName = "Importe"
        Me.importeDataGridView.HeaderText = "Importe"
        Me.importeDataGridView.Name = "importeDataGridView"
        Me.importeDataGridView.ReadOnly = True
        Me.importeDataGridView.Visible = False
        '
        'loteDataGridView
        '
        Me.loteDataGridView.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.loteDataGridView.DataPropertyName = "lote"
        Me.loteDataGridView.HeaderText = "Lote"
        Me.loteDataGridView.Name = "loteDataGridView"
        Me.loteDataGridView.ReadOnly = True
        Me.loteDataGridView.Visible = False
        '
        'cuponDataGridView
        '
        Me.cuponDataGridView.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.cuponDataGridView.DataPropertyName = "cupon"
        Me.cuponDataGridView.HeaderText = "Cupon"
        Me.cuponDataGridView.Name = "cuponDataGridView"
        Me.cuponDataGridView.ReadOnly = True
        Me.cuponDataGridView.Visible = False
        '
        'Conciliado
        '
        Me.Conciliado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Conciliado.DataPropertyName = "conciliado"
        Me.Conciliado.HeaderText = "Conciliado"
        Me.Conciliado.Name = "Conciliado"
        Me.Conciliado.ReadOnly = True
        Me.Conciliado.Visible = False
        '
        'cmsPagos
        '
        Me.cmsPagos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAgregarPago, Me.btnModificarPago, Me.btnEliminarPago, Me.btnVuelto, Me.btnAnularCupon, Me.btnBuscarAnticipo})
        Me.cmsPagos.Name = "cmsLinea"
        Me.cmsPagos.Size = New System.Drawing.Size(158, 136)
        '
        'btnAgregarPago
        '
        Me.btnAgregarPago.Image = CType(resources.GetObject("btnAgregarPago.Image"), System.Drawing.Image)
        Me.btnAgregarPago.Name = "btnAgregarPago"
        Me.btnAgregarPago.Size = New System.Drawing.Size(157, 22)
        Me.btnAgregarPago.Text = "Agregar"
        '
        'btnModificarPago
        '
        Me.btnModificarPago.Image = CType(resources.GetObject("btnModificarPago.Image"), System.Drawing.Image)
        Me.btnModificarPago.Name = "btnModificarPago"
        Me.btnModificarPago.Size = New System.Drawing.Size(157, 22)
        Me.btnModificarPago.Text = "Modificar"
        '
        'btnEliminarPago
        '
        Me.btnEliminarPago.Image = CType(resources.GetObject("btnEliminarPago.Image"), System.Drawing.Image)
        Me.btnEliminarPago.Name = "btnEliminarPago"
        Me.btnEliminarPago.Size = New System.Drawing.Size(157, 22)
        Me.btnEliminarPago.Text = "Eliminar"
        '
        'btnVuelto
        '
        Me.btnVuelto.Image = CType(resources.GetObject("btnVuelto.Image"), System.Drawing.Image)
        Me.btnVuelto.Name = "btnVuelto"
        Me.btnVuelto.Size = New System.Drawing.Size(157, 22)
        Me.btnVuelto.Text = "Vuelto"
        '
        'btnAnularCupon
        '
        Me.btnAnularCupon.Image = CType(resources.GetObject("btnAnularCupon.Image"), System.Drawing.Image)
        Me.btnAnularCupon.Name = "btnAnularCupon"
        Me.btnAnularCupon.Size = New System.Drawing.Size(157, 22)
        Me.btnAnularCupon.Text = "Anular Cupón"
        '
        'btnBuscarAnticipo
        '
        Me.btnBuscarAnticipo.Image = CType(resources.GetObject("btnBuscarAnticipo.Image"), System.Drawing.Image)
        Me.btnBuscarAnticipo.Name = "btnBuscarAnticipo"
        Me.btnBuscarAnticipo.Size = New System.Drawing.Size(157, 22)
        Me.btnBuscarAnticipo.Text = "Buscar Anticipo"
        Me.btnBuscarAnticipo.Visible = False
        '
        'lblTotalPago
        '
        Me.lblTotalPago.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalPago.AutoEllipsis = True
        Me.lblTotalPago.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblTotalPago.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPago.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTotalPago.Location = New System.Drawing.Point(544, 471)
        Me.lblTotalPago.Name = "lblTotalPago"
        Me.lblTotalPago.Size = New System.Drawing.Size(320, 20)
        Me.lblTotalPago.TabIndex = 171
        Me.lblTotalPago.Text = "Total Pesos: $0"
        Me.lblTotalPago.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel4.Location = New System.Drawing.Point(3, 497)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(869, 34)
        Me.Panel4.TabIndex = 170
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblCantProductos, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblTotalFactura, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDiferencia, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblFinanciacion, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPromocion, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(862, 26)
        Me.TableLayoutPanel1.TabIndex = 176
        '
        'lblCantProductos
        '
        Me.lblCantProductos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCantProductos.AutoSize = True
        Me.lblCantProductos.Font = New System.Drawing.Font("Verdana", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantProductos.ForeColor = System.Drawing.Color.White
        Me.lblCantProductos.Location = New System.Drawing.Point(3, 0)
        Me.lblCantProductos.Name = "lblCantProductos"
        Me.lblCantProductos.Size = New System.Drawing.Size(166, 26)
        Me.lblCantProductos.TabIndex = 177
        Me.lblCantProductos.Text = "0"
        Me.lblCantProductos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTotalFactura
        '
        Me.lblTotalFactura.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalFactura.AutoSize = True
        Me.lblTotalFactura.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.lblTotalFactura.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFactura.ForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTotalFactura.Location = New System.Drawing.Point(691, 0)
        Me.lblTotalFactura.Name = "lblTotalFactura"
        Me.lblTotalFactura.Size = New System.Drawing.Size(168, 26)
        Me.lblTotalFactura.TabIndex = 1
        Me.lblTotalFactura.Text = "Total: $0"
        Me.lblTotalFactura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDiferencia
        '
        Me.lblDiferencia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiferencia.AutoSize = True
        Me.lblDiferencia.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiferencia.ForeColor = System.Drawing.Color.IndianRed
        Me.lblDiferencia.Location = New System.Drawing.Point(175, 0)
        Me.lblDiferencia.Name = "lblDiferencia"
        Me.lblDiferencia.Size = New System.Drawing.Size(166, 26)
        Me.lblDiferencia.TabIndex = 170
        Me.lblDiferencia.Text = "Diferencia: $0"
        Me.lblDiferencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFinanciacion
        '
        Me.lblFinanciacion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFinanciacion.AutoSize = True
        Me.lblFinanciacion.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinanciacion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFinanciacion.Location = New System.Drawing.Point(519, 0)
        Me.lblFinanciacion.Name = "lblFinanciacion"
        Me.lblFinanciacion.Size = New System.Drawing.Size(166, 26)
        Me.lblFinanciacion.TabIndex = 0
        Me.lblFinanciacion.Text = "Financiación: $0"
        Me.lblFinanciacion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPromocion
        '
        Me.lblPromocion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPromocion.AutoSize = True
        Me.lblPromocion.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPromocion.ForeColor = System.Drawing.Color.SeaGreen
        Me.lblPromocion.Location = New System.Drawing.Point(347, 0)
        Me.lblPromocion.Name = "lblPromocion"
        Me.lblPromocion.Size = New System.Drawing.Size(166, 26)
        Me.lblPromocion.TabIndex = 175
        Me.lblPromocion.Text = "Promoción: $0"
        Me.lblPromocion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'erpError
        '
        Me.erpError.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.erpError.ContainerControl = Me
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(392, 2)
        Me.lblTitulo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(101, 29)
        Me.lblTitulo.TabIndex = 168
        Me.lblTitulo.Text = "Factura"
        '
        'chkRetiroPosterior
        '
        Me.chkRetiroPosterior.AutoSize = True
        Me.chkRetiroPosterior.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRetiroPosterior.ForeColor = System.Drawing.Color.Transparent
        Me.chkRetiroPosterior.Location = New System.Drawing.Point(103, 4)
        Me.chkRetiroPosterior.Name = "chkRetiroPosterior"
        Me.chkRetiroPosterior.Size = New System.Drawing.Size(77, 30)
        Me.chkRetiroPosterior.TabIndex = 197
        Me.chkRetiroPosterior.Text = "Retiro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Posterior"
        Me.chkRetiroPosterior.UseVisualStyleBackColor = True
        Me.chkRetiroPosterior.Visible = False
        '
        'FrmFacturaCliente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(884, 573)
        Me.Controls.Add(Me.chkRetiroPosterior)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.PrincipalPanel)
        Me.Controls.Add(Me.ToolStrip2)
        Me.MinimumSize = New System.Drawing.Size(900, 612)
        Me.Name = "FrmFacturaCliente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Factura de Cliente:"
        Me.gbxLineas.ResumeLayout(False)
        Me.gbxLineas.PerformLayout()
        CType(Me.dgvLineas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsLinea.ResumeLayout(False)
        Me.gbxProdPed.ResumeLayout(False)
        Me.gbxProdPed.PerformLayout()
        Me.gbxDatosFactura.ResumeLayout(False)
        CType(Me.foto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.pnlCuotas.ResumeLayout(False)
        Me.pnlCuotas.PerformLayout()
        CType(Me.nudCuotas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.PrincipalPanel.ResumeLayout(False)
        Me.PrincipalPanel.PerformLayout()
        Me.gbxPagos.ResumeLayout(False)
        CType(Me.dgvPago, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPagos.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.erpError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
