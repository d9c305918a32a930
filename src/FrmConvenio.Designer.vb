<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConvenio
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConvenio))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxFormaPago = New System.Windows.Forms.ComboBox()
        Me.btnBuscarProceso = New System.Windows.Forms.Button()
        Me.gbxFiltros = New System.Windows.Forms.GroupBox()
        Me.chkEsDebitoDirecto = New System.Windows.Forms.CheckBox()
        Me.lblSegundoVto = New System.Windows.Forms.Label()
        Me.dtpSegundoVto = New System.Windows.Forms.DateTimePicker()
        Me.pnlCatCliente = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxCatCliente = New System.Windows.Forms.ComboBox()
        Me.cbxPtoVenta = New System.Windows.Forms.ComboBox()
        Me.lblLoteSec = New System.Windows.Forms.Label()
        Me.nudLoteSec = New System.Windows.Forms.NumericUpDown()
        Me.lblVtoBco = New System.Windows.Forms.Label()
        Me.dtpVencBanco = New System.Windows.Forms.DateTimePicker()
        Me.dtpGeneracion = New System.Windows.Forms.DateTimePicker()
        Me.lblPeriodo = New System.Windows.Forms.Label()
        Me.dgvProceso = New System.Windows.Forms.DataGridView()
        Me.Vencimiento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.asociadoCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DocumentoCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCuit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTelefono = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLocalidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cuentaCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.debeCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CuotaCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.comprobanteCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCliCat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNroTarjeta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colClienteObservacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsModificarCliente = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnModificarCliente = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarNroTarjeta = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConfirmar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnArmarArchivos = New System.Windows.Forms.Button()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblTotalReg = New System.Windows.Forms.Label()
        Me.LblError2 = New System.Windows.Forms.Label()
        Me.LblmsjErr = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dgvArchivoTarjeta = New System.Windows.Forms.DataGridView()
        Me.tlpError = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblMensaje = New System.Windows.Forms.Label()
        Me.dgvClienteNBCHSinCBU = New System.Windows.Forms.DataGridView()
        Me.gbxFiltros.SuspendLayout()
        Me.pnlCatCliente.SuspendLayout()
        CType(Me.nudLoteSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProceso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsModificarCliente.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvArchivoTarjeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpError.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.dgvClienteNBCHSinCBU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Convenio:"
        '
        'cbxFormaPago
        '
        Me.cbxFormaPago.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFormaPago.FormattingEnabled = True
        Me.cbxFormaPago.Items.AddRange(New Object() {"BANCO CORRIENTES DA", "BANCO CORRIENTES DD", "BANCO CHACO DA", "CAJA MUNICIPAL"})
        Me.cbxFormaPago.Location = New System.Drawing.Point(398, 14)
        Me.cbxFormaPago.Name = "cbxFormaPago"
        Me.cbxFormaPago.Size = New System.Drawing.Size(190, 21)
        Me.cbxFormaPago.TabIndex = 0
        '
        'btnBuscarProceso
        '
        Me.btnBuscarProceso.Image = CType(resources.GetObject("btnBuscarProceso.Image"), System.Drawing.Image)
        Me.btnBuscarProceso.Location = New System.Drawing.Point(852, 13)
        Me.btnBuscarProceso.Name = "btnBuscarProceso"
        Me.btnBuscarProceso.Size = New System.Drawing.Size(81, 23)
        Me.btnBuscarProceso.TabIndex = 3
        Me.btnBuscarProceso.Text = "Buscar"
        Me.btnBuscarProceso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBuscarProceso.UseVisualStyleBackColor = True
        '
        'gbxFiltros
        '
        Me.gbxFiltros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxFiltros.Controls.Add(Me.chkEsDebitoDirecto)
        Me.gbxFiltros.Controls.Add(Me.lblSegundoVto)
        Me.gbxFiltros.Controls.Add(Me.dtpSegundoVto)
        Me.gbxFiltros.Controls.Add(Me.pnlCatCliente)
        Me.gbxFiltros.Controls.Add(Me.cbxPtoVenta)
        Me.gbxFiltros.Controls.Add(Me.lblLoteSec)
        Me.gbxFiltros.Controls.Add(Me.nudLoteSec)
        Me.gbxFiltros.Controls.Add(Me.lblVtoBco)
        Me.gbxFiltros.Controls.Add(Me.dtpVencBanco)
        Me.gbxFiltros.Controls.Add(Me.dtpGeneracion)
        Me.gbxFiltros.Controls.Add(Me.lblPeriodo)
        Me.gbxFiltros.Controls.Add(Me.btnBuscarProceso)
        Me.gbxFiltros.Controls.Add(Me.Label1)
        Me.gbxFiltros.Controls.Add(Me.cbxFormaPago)
        Me.gbxFiltros.Location = New System.Drawing.Point(5, 12)
        Me.gbxFiltros.Name = "gbxFiltros"
        Me.gbxFiltros.Size = New System.Drawing.Size(991, 101)
        Me.gbxFiltros.TabIndex = 0
        Me.gbxFiltros.TabStop = False
        Me.gbxFiltros.Text = "Proceso"
        '
        'chkEsDebitoDirecto
        '
        Me.chkEsDebitoDirecto.AutoSize = True
        Me.chkEsDebitoDirecto.Location = New System.Drawing.Point(398, 45)
        Me.chkEsDebitoDirecto.Name = "chkEsDebitoDirecto"
        Me.chkEsDebitoDirecto.Size = New System.Drawing.Size(109, 17)
        Me.chkEsDebitoDirecto.TabIndex = 26
        Me.chkEsDebitoDirecto.Text = "Es Debito Directo"
        Me.chkEsDebitoDirecto.UseVisualStyleBackColor = True
        '
        'lblSegundoVto
        '
        Me.lblSegundoVto.AutoSize = True
        Me.lblSegundoVto.Location = New System.Drawing.Point(294, 72)
        Me.lblSegundoVto.Name = "lblSegundoVto"
        Me.lblSegundoVto.Size = New System.Drawing.Size(74, 13)
        Me.lblSegundoVto.TabIndex = 27
        Me.lblSegundoVto.Text = "Segundo vto.:"
        Me.lblSegundoVto.Visible = False
        '
        'dtpSegundoVto
        '
        Me.dtpSegundoVto.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSegundoVto.Location = New System.Drawing.Point(374, 69)
        Me.dtpSegundoVto.Name = "dtpSegundoVto"
        Me.dtpSegundoVto.Size = New System.Drawing.Size(100, 20)
        Me.dtpSegundoVto.TabIndex = 28
        Me.dtpSegundoVto.Visible = False
        '
        'pnlCatCliente
        '
        Me.pnlCatCliente.Controls.Add(Me.Label2)
        Me.pnlCatCliente.Controls.Add(Me.cbxCatCliente)
        Me.pnlCatCliente.Location = New System.Drawing.Point(591, 12)
        Me.pnlCatCliente.Name = "pnlCatCliente"
        Me.pnlCatCliente.Size = New System.Drawing.Size(240, 27)
        Me.pnlCatCliente.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Cat. Cliente:"
        '
        'cbxCatCliente
        '
        Me.cbxCatCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCatCliente.FormattingEnabled = True
        Me.cbxCatCliente.Items.AddRange(New Object() {"BANCO CORRIENTES DA", "BANCO CORRIENTES DD", "BANCO CHACO DA", "CAJA MUNICIPAL"})
        Me.cbxCatCliente.Location = New System.Drawing.Point(69, 2)
        Me.cbxCatCliente.Name = "cbxCatCliente"
        Me.cbxCatCliente.Size = New System.Drawing.Size(165, 21)
        Me.cbxCatCliente.TabIndex = 24
        '
        'cbxPtoVenta
        '
        Me.cbxPtoVenta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPtoVenta.FormattingEnabled = True
        Me.cbxPtoVenta.Items.AddRange(New Object() {"BANCO CORRIENTES DA", "BANCO CORRIENTES DD", "BANCO CHACO DA", "CAJA MUNICIPAL"})
        Me.cbxPtoVenta.Location = New System.Drawing.Point(142, 14)
        Me.cbxPtoVenta.Name = "cbxPtoVenta"
        Me.cbxPtoVenta.Size = New System.Drawing.Size(250, 21)
        Me.cbxPtoVenta.TabIndex = 22
        '
        'lblLoteSec
        '
        Me.lblLoteSec.AutoSize = True
        Me.lblLoteSec.Location = New System.Drawing.Point(512, 72)
        Me.lblLoteSec.Name = "lblLoteSec"
        Me.lblLoteSec.Size = New System.Drawing.Size(29, 13)
        Me.lblLoteSec.TabIndex = 21
        Me.lblLoteSec.Text = "Sec."
        Me.lblLoteSec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudLoteSec
        '
        Me.nudLoteSec.Location = New System.Drawing.Point(547, 70)
        Me.nudLoteSec.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudLoteSec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLoteSec.Name = "nudLoteSec"
        Me.nudLoteSec.Size = New System.Drawing.Size(41, 20)
        Me.nudLoteSec.TabIndex = 20
        Me.nudLoteSec.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLoteSec.Visible = False
        '
        'lblVtoBco
        '
        Me.lblVtoBco.AutoSize = True
        Me.lblVtoBco.Location = New System.Drawing.Point(7, 71)
        Me.lblVtoBco.Name = "lblVtoBco"
        Me.lblVtoBco.Size = New System.Drawing.Size(102, 13)
        Me.lblVtoBco.TabIndex = 9
        Me.lblVtoBco.Text = "Vencimiento Banco:"
        Me.lblVtoBco.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dtpVencBanco
        '
        Me.dtpVencBanco.CustomFormat = "  dd MMMM yyyy"
        Me.dtpVencBanco.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpVencBanco.Location = New System.Drawing.Point(142, 69)
        Me.dtpVencBanco.Name = "dtpVencBanco"
        Me.dtpVencBanco.Size = New System.Drawing.Size(141, 20)
        Me.dtpVencBanco.TabIndex = 2
        '
        'dtpGeneracion
        '
        Me.dtpGeneracion.CustomFormat = "MMMM yyyy"
        Me.dtpGeneracion.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGeneracion.Location = New System.Drawing.Point(142, 43)
        Me.dtpGeneracion.Name = "dtpGeneracion"
        Me.dtpGeneracion.Size = New System.Drawing.Size(141, 20)
        Me.dtpGeneracion.TabIndex = 1
        '
        'lblPeriodo
        '
        Me.lblPeriodo.AutoSize = True
        Me.lblPeriodo.Location = New System.Drawing.Point(7, 49)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(111, 13)
        Me.lblPeriodo.TabIndex = 3
        Me.lblPeriodo.Text = "Fecha de generación:"
        '
        'dgvProceso
        '
        Me.dgvProceso.AllowUserToAddRows = False
        Me.dgvProceso.AllowUserToDeleteRows = False
        Me.dgvProceso.AllowUserToOrderColumns = True
        Me.dgvProceso.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvProceso.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProceso.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvProceso.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProceso.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Vencimiento, Me.asociadoCol, Me.DocumentoCol, Me.colCuit, Me.colTelefono, Me.colLocalidad, Me.cuentaCol, Me.debeCol, Me.CuotaCol, Me.comprobanteCol, Me.colCliCat, Me.colNroTarjeta, Me.colClienteObservacion})
        Me.dgvProceso.ContextMenuStrip = Me.cmsModificarCliente
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvProceso.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvProceso.Location = New System.Drawing.Point(5, 119)
        Me.dgvProceso.Name = "dgvProceso"
        Me.dgvProceso.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvProceso.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvProceso.RowHeadersVisible = False
        Me.dgvProceso.RowHeadersWidth = 51
        Me.dgvProceso.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProceso.Size = New System.Drawing.Size(991, 305)
        Me.dgvProceso.TabIndex = 6
        '
        'Vencimiento
        '
        Me.Vencimiento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.Vencimiento.DataPropertyName = "vencimiento"
        Me.Vencimiento.HeaderText = "Vto."
        Me.Vencimiento.MinimumWidth = 6
        Me.Vencimiento.Name = "Vencimiento"
        Me.Vencimiento.ReadOnly = True
        Me.Vencimiento.Width = 51
        '
        'asociadoCol
        '
        Me.asociadoCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.asociadoCol.DataPropertyName = "vClienteAyN"
        Me.asociadoCol.HeaderText = "Cliente"
        Me.asociadoCol.MinimumWidth = 6
        Me.asociadoCol.Name = "asociadoCol"
        Me.asociadoCol.ReadOnly = True
        Me.asociadoCol.Width = 64
        '
        'DocumentoCol
        '
        Me.DocumentoCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DocumentoCol.DataPropertyName = "vDocumento"
        Me.DocumentoCol.HeaderText = "D.N.I."
        Me.DocumentoCol.MinimumWidth = 6
        Me.DocumentoCol.Name = "DocumentoCol"
        Me.DocumentoCol.ReadOnly = True
        Me.DocumentoCol.Width = 60
        '
        'colCuit
        '
        Me.colCuit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colCuit.DataPropertyName = "vCuilClienteLimpio"
        Me.colCuit.HeaderText = "Cuit"
        Me.colCuit.MinimumWidth = 6
        Me.colCuit.Name = "colCuit"
        Me.colCuit.ReadOnly = True
        Me.colCuit.Width = 50
        '
        'colTelefono
        '
        Me.colTelefono.DataPropertyName = "vTelefonos"
        Me.colTelefono.HeaderText = "Telefono"
        Me.colTelefono.MinimumWidth = 6
        Me.colTelefono.Name = "colTelefono"
        Me.colTelefono.ReadOnly = True
        Me.colTelefono.Width = 125
        '
        'colLocalidad
        '
        Me.colLocalidad.DataPropertyName = "vLocalidad"
        Me.colLocalidad.HeaderText = "Localidad"
        Me.colLocalidad.MinimumWidth = 6
        Me.colLocalidad.Name = "colLocalidad"
        Me.colLocalidad.ReadOnly = True
        Me.colLocalidad.Width = 125
        '
        'cuentaCol
        '
        Me.cuentaCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.cuentaCol.DataPropertyName = "vCbuEntidad"
        Me.cuentaCol.HeaderText = "CBU"
        Me.cuentaCol.MinimumWidth = 6
        Me.cuentaCol.Name = "cuentaCol"
        Me.cuentaCol.ReadOnly = True
        Me.cuentaCol.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cuentaCol.Width = 54
        '
        'debeCol
        '
        Me.debeCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.debeCol.DataPropertyName = "v_Importe"
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.debeCol.DefaultCellStyle = DataGridViewCellStyle4
        Me.debeCol.HeaderText = "Importe"
        Me.debeCol.MinimumWidth = 6
        Me.debeCol.Name = "debeCol"
        Me.debeCol.ReadOnly = True
        Me.debeCol.Width = 67
        '
        'CuotaCol
        '
        Me.CuotaCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.CuotaCol.DataPropertyName = "cuota"
        Me.CuotaCol.HeaderText = "Cuota"
        Me.CuotaCol.MinimumWidth = 6
        Me.CuotaCol.Name = "CuotaCol"
        Me.CuotaCol.ReadOnly = True
        Me.CuotaCol.Width = 60
        '
        'comprobanteCol
        '
        Me.comprobanteCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.comprobanteCol.DataPropertyName = "comprobante"
        Me.comprobanteCol.HeaderText = "Comprobante"
        Me.comprobanteCol.MinimumWidth = 6
        Me.comprobanteCol.Name = "comprobanteCol"
        Me.comprobanteCol.ReadOnly = True
        Me.comprobanteCol.Width = 95
        '
        'colCliCat
        '
        Me.colCliCat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        Me.colCliCat.DataPropertyName = "v_PrimerCategoriaCliente"
        Me.colCliCat.HeaderText = "Categoria"
        Me.colCliCat.MinimumWidth = 6
        Me.colCliCat.Name = "colCliCat"
        Me.colCliCat.ReadOnly = True
        Me.colCliCat.Visible = False
        '
        'colNroTarjeta
        '
        Me.colNroTarjeta.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colNroTarjeta.DataPropertyName = "v_PrimerPagoCtaCteComprobante"
        Me.colNroTarjeta.HeaderText = "Tarjeta"
        Me.colNroTarjeta.MinimumWidth = 6
        Me.colNroTarjeta.Name = "colNroTarjeta"
        Me.colNroTarjeta.ReadOnly = True
        Me.colNroTarjeta.Visible = False
        '
        'colClienteObservacion
        '
        Me.colClienteObservacion.DataPropertyName = "vEntidadObservacion"
        Me.colClienteObservacion.HeaderText = "Observaciones"
        Me.colClienteObservacion.MinimumWidth = 6
        Me.colClienteObservacion.Name = "colClienteObservacion"
        Me.colClienteObservacion.ReadOnly = True
        Me.colClienteObservacion.Width = 125
        '
        'cmsModificarCliente
        '
        Me.cmsModificarCliente.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsModificarCliente.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnModificarCliente, Me.btnModificarNroTarjeta, Me.ExcelToolStripMenuItem})
        Me.cmsModificarCliente.Name = "cmsModificarCliente"
        Me.cmsModificarCliente.Size = New System.Drawing.Size(187, 70)
        '
        'btnModificarCliente
        '
        Me.btnModificarCliente.Name = "btnModificarCliente"
        Me.btnModificarCliente.Size = New System.Drawing.Size(186, 22)
        Me.btnModificarCliente.Text = "Modificar Cliente"
        '
        'btnModificarNroTarjeta
        '
        Me.btnModificarNroTarjeta.Name = "btnModificarNroTarjeta"
        Me.btnModificarNroTarjeta.Size = New System.Drawing.Size(186, 22)
        Me.btnModificarNroTarjeta.Text = "Modificar Nro Tarjeta"
        '
        'ExcelToolStripMenuItem
        '
        Me.ExcelToolStripMenuItem.Name = "ExcelToolStripMenuItem"
        Me.ExcelToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExcelToolStripMenuItem.Text = "Excel"
        '
        'btnConfirmar
        '
        Me.btnConfirmar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConfirmar.Enabled = False
        Me.btnConfirmar.Location = New System.Drawing.Point(3, 3)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.Size = New System.Drawing.Size(76, 31)
        Me.btnConfirmar.TabIndex = 1
        Me.btnConfirmar.Text = "Generar"
        Me.btnConfirmar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(85, 3)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(79, 31)
        Me.btnCancelar.TabIndex = 8
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnArmarArchivos
        '
        Me.btnArmarArchivos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArmarArchivos.Enabled = False
        Me.btnArmarArchivos.Location = New System.Drawing.Point(706, 504)
        Me.btnArmarArchivos.Name = "btnArmarArchivos"
        Me.btnArmarArchivos.Size = New System.Drawing.Size(117, 31)
        Me.btnArmarArchivos.TabIndex = 21
        Me.btnArmarArchivos.Text = "Armar archivos..."
        Me.btnArmarArchivos.UseVisualStyleBackColor = True
        Me.btnArmarArchivos.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(2, 476)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(55, 15)
        Me.lblTotal.TabIndex = 10
        Me.lblTotal.Text = "Total: 0"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'lblTotalReg
        '
        Me.lblTotalReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalReg.AutoEllipsis = True
        Me.lblTotalReg.AutoSize = True
        Me.lblTotalReg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalReg.Location = New System.Drawing.Point(2, 450)
        Me.lblTotalReg.Name = "lblTotalReg"
        Me.lblTotalReg.Size = New System.Drawing.Size(124, 15)
        Me.lblTotalReg.TabIndex = 11
        Me.lblTotalReg.Text = "Total Registros: 0 "
        '
        'LblError2
        '
        Me.LblError2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblError2.AutoSize = True
        Me.LblError2.BackColor = System.Drawing.Color.DarkOrange
        Me.LblError2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblError2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LblError2.Location = New System.Drawing.Point(238, 13)
        Me.LblError2.Name = "LblError2"
        Me.LblError2.Size = New System.Drawing.Size(49, 20)
        Me.LblError2.TabIndex = 14
        Me.LblError2.Text = "Error"
        Me.LblError2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblmsjErr
        '
        Me.LblmsjErr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblmsjErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblmsjErr.ForeColor = System.Drawing.Color.Red
        Me.LblmsjErr.Location = New System.Drawing.Point(3, 33)
        Me.LblmsjErr.Name = "LblmsjErr"
        Me.LblmsjErr.Size = New System.Drawing.Size(284, 27)
        Me.LblmsjErr.TabIndex = 15
        Me.LblmsjErr.Text = "mjErr"
        Me.LblmsjErr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolTip1
        '
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Seleccione una fecha distinta a:"
        '
        'dgvArchivoTarjeta
        '
        Me.dgvArchivoTarjeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvArchivoTarjeta.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvArchivoTarjeta.Location = New System.Drawing.Point(431, 507)
        Me.dgvArchivoTarjeta.Name = "dgvArchivoTarjeta"
        Me.dgvArchivoTarjeta.RowHeadersWidth = 51
        Me.dgvArchivoTarjeta.Size = New System.Drawing.Size(106, 34)
        Me.dgvArchivoTarjeta.TabIndex = 16
        Me.dgvArchivoTarjeta.Visible = False
        '
        'tlpError
        '
        Me.tlpError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpError.ColumnCount = 1
        Me.tlpError.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpError.Controls.Add(Me.LblError2, 0, 0)
        Me.tlpError.Controls.Add(Me.LblmsjErr, 0, 1)
        Me.tlpError.Location = New System.Drawing.Point(706, 432)
        Me.tlpError.Name = "tlpError"
        Me.tlpError.RowCount = 2
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpError.Size = New System.Drawing.Size(290, 60)
        Me.tlpError.TabIndex = 17
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 49.29578!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.70422!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancelar, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnConfirmar, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(829, 501)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(167, 37)
        Me.TableLayoutPanel2.TabIndex = 18
        '
        'lblMensaje
        '
        Me.lblMensaje.AutoEllipsis = True
        Me.lblMensaje.AutoSize = True
        Me.lblMensaje.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensaje.Location = New System.Drawing.Point(379, 254)
        Me.lblMensaje.Name = "lblMensaje"
        Me.lblMensaje.Size = New System.Drawing.Size(251, 40)
        Me.lblMensaje.TabIndex = 19
        Me.lblMensaje.Text = "No se encontraron resultados " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "para la consulta"
        Me.lblMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMensaje.Visible = False
        '
        'dgvClienteNBCHSinCBU
        '
        Me.dgvClienteNBCHSinCBU.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvClienteNBCHSinCBU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClienteNBCHSinCBU.Location = New System.Drawing.Point(283, 507)
        Me.dgvClienteNBCHSinCBU.Name = "dgvClienteNBCHSinCBU"
        Me.dgvClienteNBCHSinCBU.RowHeadersWidth = 51
        Me.dgvClienteNBCHSinCBU.Size = New System.Drawing.Size(106, 34)
        Me.dgvClienteNBCHSinCBU.TabIndex = 20
        Me.dgvClienteNBCHSinCBU.Visible = False
        '
        'FrmConvenio
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1008, 542)
        Me.Controls.Add(Me.dgvClienteNBCHSinCBU)
        Me.Controls.Add(Me.lblMensaje)
        Me.Controls.Add(Me.btnArmarArchivos)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.tlpError)
        Me.Controls.Add(Me.dgvArchivoTarjeta)
        Me.Controls.Add(Me.lblTotalReg)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.dgvProceso)
        Me.Controls.Add(Me.gbxFiltros)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(450, 550)
        Me.Name = "FrmConvenio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Generar Archivo para el Banco"
        Me.gbxFiltros.ResumeLayout(False)
        Me.gbxFiltros.PerformLayout()
        Me.pnlCatCliente.ResumeLayout(False)
        Me.pnlCatCliente.PerformLayout()
        CType(Me.nudLoteSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProceso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsModificarCliente.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvArchivoTarjeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpError.ResumeLayout(False)
        Me.tlpError.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.dgvClienteNBCHSinCBU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxFormaPago As System.Windows.Forms.ComboBox
    Friend WithEvents btnBuscarProceso As System.Windows.Forms.Button
    Friend WithEvents gbxFiltros As System.Windows.Forms.GroupBox
    Friend WithEvents dgvProceso As System.Windows.Forms.DataGridView
    Friend WithEvents btnConfirmar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnArmarArchivos As System.Windows.Forms.Button
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblTotalReg As System.Windows.Forms.Label
    Friend WithEvents dtpGeneracion As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPeriodo As System.Windows.Forms.Label
    Friend WithEvents LblError2 As System.Windows.Forms.Label
    Friend WithEvents LblmsjErr As System.Windows.Forms.Label
    Friend WithEvents lblVtoBco As System.Windows.Forms.Label
    Friend WithEvents dtpVencBanco As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmsModificarCliente As ContextMenuStrip
    Friend WithEvents btnModificarCliente As ToolStripMenuItem
    Friend WithEvents dgvArchivoTarjeta As DataGridView
    Friend WithEvents btnModificarNroTarjeta As ToolStripMenuItem
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents tlpError As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblMensaje As System.Windows.Forms.Label
    Friend WithEvents nudLoteSec As NumericUpDown
    Friend WithEvents lblLoteSec As Label
    Friend WithEvents cbxPtoVenta As ComboBox
    Friend WithEvents ExcelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents dgvClienteNBCHSinCBU As DataGridView
    Friend WithEvents Vencimiento As DataGridViewTextBoxColumn
    Friend WithEvents asociadoCol As DataGridViewTextBoxColumn
    Friend WithEvents DocumentoCol As DataGridViewTextBoxColumn
    Friend WithEvents colCuit As DataGridViewTextBoxColumn
    Friend WithEvents colTelefono As DataGridViewTextBoxColumn
    Friend WithEvents colLocalidad As DataGridViewTextBoxColumn
    Friend WithEvents cuentaCol As DataGridViewTextBoxColumn
    Friend WithEvents debeCol As DataGridViewTextBoxColumn
    Friend WithEvents CuotaCol As DataGridViewTextBoxColumn
    Friend WithEvents comprobanteCol As DataGridViewTextBoxColumn
    Friend WithEvents colCliCat As DataGridViewTextBoxColumn
    Friend WithEvents colNroTarjeta As DataGridViewTextBoxColumn
    Friend WithEvents colClienteObservacion As DataGridViewTextBoxColumn
    Friend WithEvents cbxCatCliente As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlCatCliente As Panel
    Friend WithEvents chkEsDebitoDirecto As CheckBox
    Friend WithEvents lblSegundoVto As Label
    Friend WithEvents dtpSegundoVto As DateTimePicker
End Class
