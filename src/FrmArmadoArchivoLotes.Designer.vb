<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmArmadoArchivoLotes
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
        Me.gbxFiltros = New System.Windows.Forms.GroupBox()
        Me.lblDigitos = New System.Windows.Forms.Label()
        Me.flpDigitos = New System.Windows.Forms.FlowLayoutPanel()
        Me.lnkDigitosTodos = New System.Windows.Forms.LinkLabel()
        Me.lnkDigitosNinguno = New System.Windows.Forms.LinkLabel()
        Me.lblBancoCbu = New System.Windows.Forms.Label()
        Me.clbBancoCbu = New System.Windows.Forms.CheckedListBox()
        Me.lblLocalidad = New System.Windows.Forms.Label()
        Me.cbxLocalidad = New System.Windows.Forms.ComboBox()
        Me.lblCategoria = New System.Windows.Forms.Label()
        Me.cbxCategoria = New System.Windows.Forms.ComboBox()
        Me.lblCliente = New System.Windows.Forms.Label()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.btnLimpiarFiltros = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvPendientes = New System.Windows.Forms.DataGridView()
        Me.colIncluir = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colDni = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCbu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBancoCbu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLocalidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCategoria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCuota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colImporte = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVencimiento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaDebito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObservacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlAcciones = New System.Windows.Forms.Panel()
        Me.lblResumen = New System.Windows.Forms.Label()
        Me.lnkIncluirTodos = New System.Windows.Forms.LinkLabel()
        Me.lnkExcluirTodos = New System.Windows.Forms.LinkLabel()
        Me.lblFechaDebito = New System.Windows.Forms.Label()
        Me.dtpFechaDebito = New System.Windows.Forms.DateTimePicker()
        Me.lblCarpeta = New System.Windows.Forms.Label()
        Me.txtCarpeta = New System.Windows.Forms.TextBox()
        Me.btnCarpeta = New System.Windows.Forms.Button()
        Me.btnGenerar = New System.Windows.Forms.Button()
        Me.dgvGenerados = New System.Windows.Forms.DataGridView()
        Me.colGenNombre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGenCriterio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGenFecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGenCantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGenLineas = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGenTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlBotonesGenerados = New System.Windows.Forms.Panel()
        Me.btnDeshacer = New System.Windows.Forms.Button()
        Me.btnAbrirCarpeta = New System.Windows.Forms.Button()
        Me.btnCerrar = New System.Windows.Forms.Button()
        Me.lblGenerados = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxFiltros.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvPendientes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAcciones.SuspendLayout()
        CType(Me.dgvGenerados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBotonesGenerados.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxFiltros
        '
        Me.gbxFiltros.Controls.Add(Me.lblDigitos)
        Me.gbxFiltros.Controls.Add(Me.flpDigitos)
        Me.gbxFiltros.Controls.Add(Me.lnkDigitosTodos)
        Me.gbxFiltros.Controls.Add(Me.lnkDigitosNinguno)
        Me.gbxFiltros.Controls.Add(Me.lblBancoCbu)
        Me.gbxFiltros.Controls.Add(Me.clbBancoCbu)
        Me.gbxFiltros.Controls.Add(Me.lblLocalidad)
        Me.gbxFiltros.Controls.Add(Me.cbxLocalidad)
        Me.gbxFiltros.Controls.Add(Me.lblCategoria)
        Me.gbxFiltros.Controls.Add(Me.cbxCategoria)
        Me.gbxFiltros.Controls.Add(Me.lblCliente)
        Me.gbxFiltros.Controls.Add(Me.txtCliente)
        Me.gbxFiltros.Controls.Add(Me.btnLimpiarFiltros)
        Me.gbxFiltros.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxFiltros.Location = New System.Drawing.Point(0, 0)
        Me.gbxFiltros.Name = "gbxFiltros"
        Me.gbxFiltros.Size = New System.Drawing.Size(1000, 145)
        Me.gbxFiltros.TabIndex = 0
        Me.gbxFiltros.TabStop = False
        Me.gbxFiltros.Text = "Filtros"
        '
        'lblDigitos
        '
        Me.lblDigitos.AutoSize = True
        Me.lblDigitos.Location = New System.Drawing.Point(12, 25)
        Me.lblDigitos.Name = "lblDigitos"
        Me.lblDigitos.Size = New System.Drawing.Size(116, 13)
        Me.lblDigitos.TabIndex = 0
        Me.lblDigitos.Text = "Último dígito del DNI:"
        '
        'flpDigitos
        '
        Me.flpDigitos.Location = New System.Drawing.Point(140, 19)
        Me.flpDigitos.Name = "flpDigitos"
        Me.flpDigitos.Size = New System.Drawing.Size(380, 26)
        Me.flpDigitos.TabIndex = 1
        Me.flpDigitos.WrapContents = False
        '
        'lnkDigitosTodos
        '
        Me.lnkDigitosTodos.AutoSize = True
        Me.lnkDigitosTodos.Location = New System.Drawing.Point(525, 25)
        Me.lnkDigitosTodos.Name = "lnkDigitosTodos"
        Me.lnkDigitosTodos.Size = New System.Drawing.Size(37, 13)
        Me.lnkDigitosTodos.TabIndex = 2
        Me.lnkDigitosTodos.TabStop = True
        Me.lnkDigitosTodos.Text = "Todos"
        '
        'lnkDigitosNinguno
        '
        Me.lnkDigitosNinguno.AutoSize = True
        Me.lnkDigitosNinguno.Location = New System.Drawing.Point(571, 25)
        Me.lnkDigitosNinguno.Name = "lnkDigitosNinguno"
        Me.lnkDigitosNinguno.Size = New System.Drawing.Size(47, 13)
        Me.lnkDigitosNinguno.TabIndex = 3
        Me.lnkDigitosNinguno.TabStop = True
        Me.lnkDigitosNinguno.Text = "Ninguno"
        '
        'lblBancoCbu
        '
        Me.lblBancoCbu.AutoSize = True
        Me.lblBancoCbu.Location = New System.Drawing.Point(12, 57)
        Me.lblBancoCbu.Name = "lblBancoCbu"
        Me.lblBancoCbu.Size = New System.Drawing.Size(83, 13)
        Me.lblBancoCbu.TabIndex = 4
        Me.lblBancoCbu.Text = "Banco del CBU:"
        '
        'clbBancoCbu
        '
        Me.clbBancoCbu.CheckOnClick = True
        Me.clbBancoCbu.FormattingEnabled = True
        Me.clbBancoCbu.Location = New System.Drawing.Point(140, 54)
        Me.clbBancoCbu.MultiColumn = True
        Me.clbBancoCbu.ColumnWidth = 120
        Me.clbBancoCbu.Name = "clbBancoCbu"
        Me.clbBancoCbu.Size = New System.Drawing.Size(370, 84)
        Me.clbBancoCbu.TabIndex = 5
        '
        'lblLocalidad
        '
        Me.lblLocalidad.AutoSize = True
        Me.lblLocalidad.Location = New System.Drawing.Point(530, 57)
        Me.lblLocalidad.Name = "lblLocalidad"
        Me.lblLocalidad.Size = New System.Drawing.Size(56, 13)
        Me.lblLocalidad.TabIndex = 6
        Me.lblLocalidad.Text = "Localidad:"
        '
        'cbxLocalidad
        '
        Me.cbxLocalidad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxLocalidad.FormattingEnabled = True
        Me.cbxLocalidad.Location = New System.Drawing.Point(610, 54)
        Me.cbxLocalidad.Name = "cbxLocalidad"
        Me.cbxLocalidad.Size = New System.Drawing.Size(250, 21)
        Me.cbxLocalidad.TabIndex = 7
        '
        'lblCategoria
        '
        Me.lblCategoria.AutoSize = True
        Me.lblCategoria.Location = New System.Drawing.Point(530, 87)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(57, 13)
        Me.lblCategoria.TabIndex = 8
        Me.lblCategoria.Text = "Categoría:"
        '
        'cbxCategoria
        '
        Me.cbxCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCategoria.FormattingEnabled = True
        Me.cbxCategoria.Location = New System.Drawing.Point(610, 84)
        Me.cbxCategoria.Name = "cbxCategoria"
        Me.cbxCategoria.Size = New System.Drawing.Size(250, 21)
        Me.cbxCategoria.TabIndex = 9
        '
        'lblCliente
        '
        Me.lblCliente.AutoSize = True
        Me.lblCliente.Location = New System.Drawing.Point(530, 117)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(72, 13)
        Me.lblCliente.TabIndex = 10
        Me.lblCliente.Text = "Cliente / DNI:"
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(610, 114)
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(250, 20)
        Me.txtCliente.TabIndex = 11
        '
        'btnLimpiarFiltros
        '
        Me.btnLimpiarFiltros.Location = New System.Drawing.Point(875, 111)
        Me.btnLimpiarFiltros.Name = "btnLimpiarFiltros"
        Me.btnLimpiarFiltros.Size = New System.Drawing.Size(100, 25)
        Me.btnLimpiarFiltros.TabIndex = 12
        Me.btnLimpiarFiltros.Text = "Limpiar filtros"
        Me.btnLimpiarFiltros.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 145)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvPendientes)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlAcciones)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvGenerados)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlBotonesGenerados)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblGenerados)
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 495)
        Me.SplitContainer1.SplitterDistance = 340
        Me.SplitContainer1.TabIndex = 1
        '
        'dgvPendientes
        '
        Me.dgvPendientes.AllowUserToAddRows = False
        Me.dgvPendientes.AllowUserToDeleteRows = False
        Me.dgvPendientes.AutoGenerateColumns = False
        Me.dgvPendientes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPendientes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIncluir, Me.colDni, Me.colCliente, Me.colCbu, Me.colBancoCbu, Me.colLocalidad, Me.colCategoria, Me.colCuota, Me.colImporte, Me.colVencimiento, Me.colFechaDebito, Me.colObservacion})
        Me.dgvPendientes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPendientes.Location = New System.Drawing.Point(0, 0)
        Me.dgvPendientes.Name = "dgvPendientes"
        Me.dgvPendientes.RowHeadersWidth = 25
        Me.dgvPendientes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPendientes.Size = New System.Drawing.Size(1000, 278)
        Me.dgvPendientes.TabIndex = 0
        '
        'colIncluir
        '
        Me.colIncluir.DataPropertyName = "Incluir"
        Me.colIncluir.HeaderText = "Incluir"
        Me.colIncluir.Name = "colIncluir"
        Me.colIncluir.Width = 45
        '
        'colDni
        '
        Me.colDni.DataPropertyName = "Dni"
        Me.colDni.HeaderText = "DNI"
        Me.colDni.Name = "colDni"
        Me.colDni.ReadOnly = True
        Me.colDni.Width = 75
        '
        'colCliente
        '
        Me.colCliente.DataPropertyName = "Cliente"
        Me.colCliente.HeaderText = "Cliente"
        Me.colCliente.Name = "colCliente"
        Me.colCliente.ReadOnly = True
        Me.colCliente.Width = 200
        '
        'colCbu
        '
        Me.colCbu.DataPropertyName = "Cbu"
        Me.colCbu.HeaderText = "CBU"
        Me.colCbu.Name = "colCbu"
        Me.colCbu.ReadOnly = True
        Me.colCbu.Width = 150
        '
        'colBancoCbu
        '
        Me.colBancoCbu.DataPropertyName = "BancoCbu"
        Me.colBancoCbu.HeaderText = "Banco CBU"
        Me.colBancoCbu.Name = "colBancoCbu"
        Me.colBancoCbu.ReadOnly = True
        Me.colBancoCbu.Width = 55
        '
        'colLocalidad
        '
        Me.colLocalidad.DataPropertyName = "Localidad"
        Me.colLocalidad.HeaderText = "Localidad"
        Me.colLocalidad.Name = "colLocalidad"
        Me.colLocalidad.ReadOnly = True
        Me.colLocalidad.Width = 120
        '
        'colCategoria
        '
        Me.colCategoria.DataPropertyName = "Categoria"
        Me.colCategoria.HeaderText = "Categoría"
        Me.colCategoria.Name = "colCategoria"
        Me.colCategoria.ReadOnly = True
        Me.colCategoria.Width = 120
        '
        'colCuota
        '
        Me.colCuota.DataPropertyName = "Cuota"
        Me.colCuota.HeaderText = "Cuota"
        Me.colCuota.Name = "colCuota"
        Me.colCuota.ReadOnly = True
        Me.colCuota.Width = 55
        '
        'colImporte
        '
        Me.colImporte.DataPropertyName = "Importe"
        Me.colImporte.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colImporte.DefaultCellStyle.Format = "C2"
        Me.colImporte.HeaderText = "Importe"
        Me.colImporte.Name = "colImporte"
        Me.colImporte.ReadOnly = True
        Me.colImporte.Width = 90
        '
        'colVencimiento
        '
        Me.colVencimiento.DataPropertyName = "Vencimiento"
        Me.colVencimiento.DefaultCellStyle.Format = "dd/MM/yyyy"
        Me.colVencimiento.HeaderText = "Vencimiento"
        Me.colVencimiento.Name = "colVencimiento"
        Me.colVencimiento.ReadOnly = True
        Me.colVencimiento.Width = 80
        '
        'colFechaDebito
        '
        Me.colFechaDebito.DataPropertyName = "FechaDebito"
        Me.colFechaDebito.DefaultCellStyle.Format = "dd/MM/yyyy"
        Me.colFechaDebito.DefaultCellStyle.NullValue = ""
        Me.colFechaDebito.HeaderText = "Fecha débito propia"
        Me.colFechaDebito.Name = "colFechaDebito"
        Me.colFechaDebito.ToolTipText = "Vacía: usa la fecha de débito del archivo"
        Me.colFechaDebito.Width = 85
        '
        'colObservacion
        '
        Me.colObservacion.DataPropertyName = "Observacion"
        Me.colObservacion.HeaderText = "Observación"
        Me.colObservacion.Name = "colObservacion"
        Me.colObservacion.ReadOnly = True
        Me.colObservacion.Width = 130
        '
        'pnlAcciones
        '
        Me.pnlAcciones.Controls.Add(Me.lblResumen)
        Me.pnlAcciones.Controls.Add(Me.lnkIncluirTodos)
        Me.pnlAcciones.Controls.Add(Me.lnkExcluirTodos)
        Me.pnlAcciones.Controls.Add(Me.lblFechaDebito)
        Me.pnlAcciones.Controls.Add(Me.dtpFechaDebito)
        Me.pnlAcciones.Controls.Add(Me.lblCarpeta)
        Me.pnlAcciones.Controls.Add(Me.txtCarpeta)
        Me.pnlAcciones.Controls.Add(Me.btnCarpeta)
        Me.pnlAcciones.Controls.Add(Me.btnGenerar)
        Me.pnlAcciones.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAcciones.Location = New System.Drawing.Point(0, 278)
        Me.pnlAcciones.Name = "pnlAcciones"
        Me.pnlAcciones.Size = New System.Drawing.Size(1000, 62)
        Me.pnlAcciones.TabIndex = 1
        '
        'lblResumen
        '
        Me.lblResumen.AutoEllipsis = True
        Me.lblResumen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResumen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblResumen.Location = New System.Drawing.Point(8, 5)
        Me.lblResumen.Name = "lblResumen"
        Me.lblResumen.Size = New System.Drawing.Size(984, 15)
        Me.lblResumen.TabIndex = 0
        Me.lblResumen.Text = "Filtrados: 0"
        '
        'lnkIncluirTodos
        '
        Me.lnkIncluirTodos.AutoSize = True
        Me.lnkIncluirTodos.Location = New System.Drawing.Point(8, 36)
        Me.lnkIncluirTodos.Name = "lnkIncluirTodos"
        Me.lnkIncluirTodos.Size = New System.Drawing.Size(66, 13)
        Me.lnkIncluirTodos.TabIndex = 1
        Me.lnkIncluirTodos.TabStop = True
        Me.lnkIncluirTodos.Text = "Incluir todos"
        '
        'lnkExcluirTodos
        '
        Me.lnkExcluirTodos.AutoSize = True
        Me.lnkExcluirTodos.Location = New System.Drawing.Point(90, 36)
        Me.lnkExcluirTodos.Name = "lnkExcluirTodos"
        Me.lnkExcluirTodos.Size = New System.Drawing.Size(70, 13)
        Me.lnkExcluirTodos.TabIndex = 2
        Me.lnkExcluirTodos.TabStop = True
        Me.lnkExcluirTodos.Text = "Excluir todos"
        '
        'lblFechaDebito
        '
        Me.lblFechaDebito.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFechaDebito.AutoSize = True
        Me.lblFechaDebito.Location = New System.Drawing.Point(266, 37)
        Me.lblFechaDebito.Name = "lblFechaDebito"
        Me.lblFechaDebito.Size = New System.Drawing.Size(88, 13)
        Me.lblFechaDebito.TabIndex = 3
        Me.lblFechaDebito.Text = "Fecha de débito:"
        '
        'dtpFechaDebito
        '
        Me.dtpFechaDebito.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpFechaDebito.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaDebito.Location = New System.Drawing.Point(358, 33)
        Me.dtpFechaDebito.Name = "dtpFechaDebito"
        Me.dtpFechaDebito.Size = New System.Drawing.Size(95, 20)
        Me.dtpFechaDebito.TabIndex = 4
        '
        'lblCarpeta
        '
        Me.lblCarpeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCarpeta.AutoSize = True
        Me.lblCarpeta.Location = New System.Drawing.Point(466, 37)
        Me.lblCarpeta.Name = "lblCarpeta"
        Me.lblCarpeta.Size = New System.Drawing.Size(47, 13)
        Me.lblCarpeta.TabIndex = 5
        Me.lblCarpeta.Text = "Carpeta:"
        '
        'txtCarpeta
        '
        Me.txtCarpeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCarpeta.Location = New System.Drawing.Point(516, 33)
        Me.txtCarpeta.Name = "txtCarpeta"
        Me.txtCarpeta.ReadOnly = True
        Me.txtCarpeta.Size = New System.Drawing.Size(220, 20)
        Me.txtCarpeta.TabIndex = 6
        '
        'btnCarpeta
        '
        Me.btnCarpeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCarpeta.Location = New System.Drawing.Point(738, 31)
        Me.btnCarpeta.Name = "btnCarpeta"
        Me.btnCarpeta.Size = New System.Drawing.Size(30, 24)
        Me.btnCarpeta.TabIndex = 7
        Me.btnCarpeta.Text = "..."
        Me.btnCarpeta.UseVisualStyleBackColor = True
        '
        'btnGenerar
        '
        Me.btnGenerar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGenerar.Location = New System.Drawing.Point(778, 26)
        Me.btnGenerar.Name = "btnGenerar"
        Me.btnGenerar.Size = New System.Drawing.Size(212, 31)
        Me.btnGenerar.TabIndex = 8
        Me.btnGenerar.Text = "Generar archivo con los filtrados"
        Me.btnGenerar.UseVisualStyleBackColor = True
        '
        'dgvGenerados
        '
        Me.dgvGenerados.AllowUserToAddRows = False
        Me.dgvGenerados.AllowUserToDeleteRows = False
        Me.dgvGenerados.AutoGenerateColumns = False
        Me.dgvGenerados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGenerados.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colGenNombre, Me.colGenCriterio, Me.colGenFecha, Me.colGenCantidad, Me.colGenLineas, Me.colGenTotal})
        Me.dgvGenerados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvGenerados.Location = New System.Drawing.Point(0, 20)
        Me.dgvGenerados.MultiSelect = False
        Me.dgvGenerados.Name = "dgvGenerados"
        Me.dgvGenerados.ReadOnly = True
        Me.dgvGenerados.RowHeadersWidth = 25
        Me.dgvGenerados.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvGenerados.Size = New System.Drawing.Size(860, 131)
        Me.dgvGenerados.TabIndex = 1
        '
        'colGenNombre
        '
        Me.colGenNombre.DataPropertyName = "NombreArchivo"
        Me.colGenNombre.HeaderText = "Archivo"
        Me.colGenNombre.Name = "colGenNombre"
        Me.colGenNombre.ReadOnly = True
        Me.colGenNombre.Width = 110
        '
        'colGenCriterio
        '
        Me.colGenCriterio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colGenCriterio.DataPropertyName = "Criterio"
        Me.colGenCriterio.HeaderText = "Criterio"
        Me.colGenCriterio.Name = "colGenCriterio"
        Me.colGenCriterio.ReadOnly = True
        '
        'colGenFecha
        '
        Me.colGenFecha.DataPropertyName = "FechaDebito"
        Me.colGenFecha.DefaultCellStyle.Format = "dd/MM/yyyy"
        Me.colGenFecha.HeaderText = "Fecha débito"
        Me.colGenFecha.Name = "colGenFecha"
        Me.colGenFecha.ReadOnly = True
        Me.colGenFecha.Width = 85
        '
        'colGenCantidad
        '
        Me.colGenCantidad.DataPropertyName = "Cantidad"
        Me.colGenCantidad.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colGenCantidad.HeaderText = "Registros"
        Me.colGenCantidad.Name = "colGenCantidad"
        Me.colGenCantidad.ReadOnly = True
        Me.colGenCantidad.Width = 70
        '
        'colGenLineas
        '
        Me.colGenLineas.DataPropertyName = "Lineas"
        Me.colGenLineas.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colGenLineas.HeaderText = "Líneas"
        Me.colGenLineas.Name = "colGenLineas"
        Me.colGenLineas.ReadOnly = True
        Me.colGenLineas.Width = 60
        '
        'colGenTotal
        '
        Me.colGenTotal.DataPropertyName = "Total"
        Me.colGenTotal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colGenTotal.DefaultCellStyle.Format = "C2"
        Me.colGenTotal.HeaderText = "Total"
        Me.colGenTotal.Name = "colGenTotal"
        Me.colGenTotal.ReadOnly = True
        Me.colGenTotal.Width = 110
        '
        'pnlBotonesGenerados
        '
        Me.pnlBotonesGenerados.Controls.Add(Me.btnDeshacer)
        Me.pnlBotonesGenerados.Controls.Add(Me.btnAbrirCarpeta)
        Me.pnlBotonesGenerados.Controls.Add(Me.btnCerrar)
        Me.pnlBotonesGenerados.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBotonesGenerados.Location = New System.Drawing.Point(860, 20)
        Me.pnlBotonesGenerados.Name = "pnlBotonesGenerados"
        Me.pnlBotonesGenerados.Size = New System.Drawing.Size(140, 131)
        Me.pnlBotonesGenerados.TabIndex = 2
        '
        'btnDeshacer
        '
        Me.btnDeshacer.Location = New System.Drawing.Point(10, 3)
        Me.btnDeshacer.Name = "btnDeshacer"
        Me.btnDeshacer.Size = New System.Drawing.Size(120, 31)
        Me.btnDeshacer.TabIndex = 0
        Me.btnDeshacer.Text = "Deshacer"
        Me.btnDeshacer.UseVisualStyleBackColor = True
        '
        'btnAbrirCarpeta
        '
        Me.btnAbrirCarpeta.Location = New System.Drawing.Point(10, 40)
        Me.btnAbrirCarpeta.Name = "btnAbrirCarpeta"
        Me.btnAbrirCarpeta.Size = New System.Drawing.Size(120, 31)
        Me.btnAbrirCarpeta.TabIndex = 1
        Me.btnAbrirCarpeta.Text = "Abrir carpeta"
        Me.btnAbrirCarpeta.UseVisualStyleBackColor = True
        '
        'btnCerrar
        '
        Me.btnCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCerrar.Location = New System.Drawing.Point(10, 95)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(120, 31)
        Me.btnCerrar.TabIndex = 2
        Me.btnCerrar.Text = "Cerrar"
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'lblGenerados
        '
        Me.lblGenerados.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblGenerados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblGenerados.Location = New System.Drawing.Point(0, 0)
        Me.lblGenerados.Name = "lblGenerados"
        Me.lblGenerados.Padding = New System.Windows.Forms.Padding(5, 3, 0, 0)
        Me.lblGenerados.Size = New System.Drawing.Size(1000, 20)
        Me.lblGenerados.TabIndex = 0
        Me.lblGenerados.Text = "Archivos generados"
        '
        'FrmArmadoArchivoLotes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.gbxFiltros)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1016, 600)
        Me.Name = "FrmArmadoArchivoLotes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Armado de archivos por lotes"
        Me.gbxFiltros.ResumeLayout(False)
        Me.gbxFiltros.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvPendientes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAcciones.ResumeLayout(False)
        Me.pnlAcciones.PerformLayout()
        CType(Me.dgvGenerados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBotonesGenerados.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxFiltros As System.Windows.Forms.GroupBox
    Friend WithEvents lblDigitos As System.Windows.Forms.Label
    Friend WithEvents flpDigitos As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lnkDigitosTodos As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkDigitosNinguno As System.Windows.Forms.LinkLabel
    Friend WithEvents lblBancoCbu As System.Windows.Forms.Label
    Friend WithEvents clbBancoCbu As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblLocalidad As System.Windows.Forms.Label
    Friend WithEvents cbxLocalidad As System.Windows.Forms.ComboBox
    Friend WithEvents lblCategoria As System.Windows.Forms.Label
    Friend WithEvents cbxCategoria As System.Windows.Forms.ComboBox
    Friend WithEvents lblCliente As System.Windows.Forms.Label
    Friend WithEvents txtCliente As System.Windows.Forms.TextBox
    Friend WithEvents btnLimpiarFiltros As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvPendientes As System.Windows.Forms.DataGridView
    Friend WithEvents colIncluir As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colDni As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCliente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCbu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBancoCbu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colLocalidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCategoria As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCuota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colImporte As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVencimiento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFechaDebito As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObservacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlAcciones As System.Windows.Forms.Panel
    Friend WithEvents lblResumen As System.Windows.Forms.Label
    Friend WithEvents lnkIncluirTodos As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkExcluirTodos As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFechaDebito As System.Windows.Forms.Label
    Friend WithEvents dtpFechaDebito As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCarpeta As System.Windows.Forms.Label
    Friend WithEvents txtCarpeta As System.Windows.Forms.TextBox
    Friend WithEvents btnCarpeta As System.Windows.Forms.Button
    Friend WithEvents btnGenerar As System.Windows.Forms.Button
    Friend WithEvents dgvGenerados As System.Windows.Forms.DataGridView
    Friend WithEvents colGenNombre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGenCriterio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGenFecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGenCantidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGenLineas As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGenTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlBotonesGenerados As System.Windows.Forms.Panel
    Friend WithEvents btnDeshacer As System.Windows.Forms.Button
    Friend WithEvents btnAbrirCarpeta As System.Windows.Forms.Button
    Friend WithEvents btnCerrar As System.Windows.Forms.Button
    Friend WithEvents lblGenerados As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
