Imports modEntities
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPagosCtaDigital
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvNuevosPagosDigitales = New System.Windows.Forms.DataGridView()
        Me.Cliente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NroCupon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.checksum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Fecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Importe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Comisión = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Registrado = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmsPagosCtaDigital = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RegistrarPagoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistrarTodosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBuscarPagos = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTotalPagosDigitales = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbxCuentasDigitales = New System.Windows.Forms.ComboBox()
        Me.lblCantidad = New System.Windows.Forms.Label()
        Me.lblMontoBruto = New System.Windows.Forms.Label()
        Me.lblCuponesNoCargados = New System.Windows.Forms.Label()
        Me.lblPagosValor = New System.Windows.Forms.Label()
        Me.lblTotalComision = New System.Windows.Forms.Label()
        Me.lblCantValor = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.lblTotalValor = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        CType(Me.dgvNuevosPagosDigitales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPagosCtaDigital.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvNuevosPagosDigitales
        '
        Me.dgvNuevosPagosDigitales.AllowUserToAddRows = False
        Me.dgvNuevosPagosDigitales.AllowUserToDeleteRows = False
        Me.dgvNuevosPagosDigitales.AllowUserToOrderColumns = True
        Me.dgvNuevosPagosDigitales.AllowUserToResizeRows = False
        Me.dgvNuevosPagosDigitales.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvNuevosPagosDigitales.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.dgvNuevosPagosDigitales.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvNuevosPagosDigitales.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Cliente, Me.NroCupon, Me.checksum, Me.Fecha, Me.Importe, Me.Comisión, Me.Total, Me.Registrado})
        Me.dgvNuevosPagosDigitales.ContextMenuStrip = Me.cmsPagosCtaDigital
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(84, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvNuevosPagosDigitales.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvNuevosPagosDigitales.GridColor = System.Drawing.Color.White
        Me.dgvNuevosPagosDigitales.Location = New System.Drawing.Point(12, 82)
        Me.dgvNuevosPagosDigitales.MultiSelect = False
        Me.dgvNuevosPagosDigitales.Name = "dgvNuevosPagosDigitales"
        Me.dgvNuevosPagosDigitales.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(48, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvNuevosPagosDigitales.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvNuevosPagosDigitales.RowHeadersVisible = False
        Me.dgvNuevosPagosDigitales.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNuevosPagosDigitales.Size = New System.Drawing.Size(618, 205)
        Me.dgvNuevosPagosDigitales.TabIndex = 16
        '
        'Cliente
        '
        Me.Cliente.DataPropertyName = "vNombreCliente"
        Me.Cliente.HeaderText = "Cliente"
        Me.Cliente.Name = "Cliente"
        Me.Cliente.ReadOnly = True
        Me.Cliente.Width = 72
        '
        'NroCupon
        '
        Me.NroCupon.DataPropertyName = "nro_cupon"
        Me.NroCupon.HeaderText = "Nro. Cupon"
        Me.NroCupon.Name = "NroCupon"
        Me.NroCupon.ReadOnly = True
        Me.NroCupon.Width = 97
        '
        'checksum
        '
        Me.checksum.DataPropertyName = "cheksum"
        Me.checksum.HeaderText = "Checksum"
        Me.checksum.Name = "checksum"
        Me.checksum.ReadOnly = True
        Me.checksum.Visible = False
        Me.checksum.Width = 92
        '
        'Fecha
        '
        Me.Fecha.DataPropertyName = "fecha_pago"
        Me.Fecha.HeaderText = "Fecha"
        Me.Fecha.Name = "Fecha"
        Me.Fecha.ReadOnly = True
        Me.Fecha.Width = 65
        '
        'Importe
        '
        Me.Importe.DataPropertyName = "importe_bruto"
        Me.Importe.HeaderText = "Importe"
        Me.Importe.Name = "Importe"
        Me.Importe.ReadOnly = True
        Me.Importe.Width = 78
        '
        'Comisión
        '
        Me.Comisión.DataPropertyName = "importe_comision"
        Me.Comisión.HeaderText = "Comision"
        Me.Comisión.Name = "Comisión"
        Me.Comisión.ReadOnly = True
        Me.Comisión.Width = 85
        '
        'Total
        '
        Me.Total.DataPropertyName = "vTotal"
        Me.Total.HeaderText = "Total"
        Me.Total.Name = "Total"
        Me.Total.ReadOnly = True
        Me.Total.Width = 60
        '
        'Registrado
        '
        Me.Registrado.DataPropertyName = "vRegistrado"
        Me.Registrado.HeaderText = "Registrado"
        Me.Registrado.Name = "Registrado"
        Me.Registrado.ReadOnly = True
        Me.Registrado.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Registrado.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Registrado.Visible = False
        Me.Registrado.Width = 93
        '
        'cmsPagosCtaDigital
        '
        Me.cmsPagosCtaDigital.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegistrarPagoToolStripMenuItem, Me.RegistrarTodosToolStripMenuItem})
        Me.cmsPagosCtaDigital.Name = "cmsPagosCtaDigital"
        Me.cmsPagosCtaDigital.Size = New System.Drawing.Size(157, 48)
        '
        'RegistrarPagoToolStripMenuItem
        '
        Me.RegistrarPagoToolStripMenuItem.Name = "RegistrarPagoToolStripMenuItem"
        Me.RegistrarPagoToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.RegistrarPagoToolStripMenuItem.Text = "Registrar Pago"
        '
        'RegistrarTodosToolStripMenuItem
        '
        Me.RegistrarTodosToolStripMenuItem.Name = "RegistrarTodosToolStripMenuItem"
        Me.RegistrarTodosToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.RegistrarTodosToolStripMenuItem.Text = "Registrar Todos"
        '
        'btnBuscarPagos
        '
        Me.btnBuscarPagos.Image = Global.base.My.Resources.Resources.buscar
        Me.btnBuscarPagos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscarPagos.Location = New System.Drawing.Point(457, 15)
        Me.btnBuscarPagos.Name = "btnBuscarPagos"
        Me.btnBuscarPagos.Size = New System.Drawing.Size(82, 23)
        Me.btnBuscarPagos.TabIndex = 17
        Me.btnBuscarPagos.Text = "Buscar"
        Me.btnBuscarPagos.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(12, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(387, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Permite registrar nuevos pagos de las difrentes Cuentas Digitales."
        '
        'btnSalir
        '
        Me.btnSalir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalir.Location = New System.Drawing.Point(555, 427)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(75, 23)
        Me.btnSalir.TabIndex = 20
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'dtpFecha
        '
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecha.Location = New System.Drawing.Point(328, 17)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(107, 21)
        Me.dtpFecha.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label2.Location = New System.Drawing.Point(277, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Fecha:"
        '
        'lblTotalPagosDigitales
        '
        Me.lblTotalPagosDigitales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalPagosDigitales.AutoSize = True
        Me.lblTotalPagosDigitales.ForeColor = System.Drawing.Color.Gold
        Me.lblTotalPagosDigitales.Location = New System.Drawing.Point(296, 397)
        Me.lblTotalPagosDigitales.Name = "lblTotalPagosDigitales"
        Me.lblTotalPagosDigitales.Size = New System.Drawing.Size(112, 13)
        Me.lblTotalPagosDigitales.TabIndex = 25
        Me.lblTotalPagosDigitales.Text = "Total Comisión: $ "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label5.Location = New System.Drawing.Point(12, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Cuenta:"
        '
        'cbxCuentasDigitales
        '
        Me.cbxCuentasDigitales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCuentasDigitales.FormattingEnabled = True
        Me.cbxCuentasDigitales.Location = New System.Drawing.Point(71, 17)
        Me.cbxCuentasDigitales.Name = "cbxCuentasDigitales"
        Me.cbxCuentasDigitales.Size = New System.Drawing.Size(187, 21)
        Me.cbxCuentasDigitales.TabIndex = 28
        '
        'lblCantidad
        '
        Me.lblCantidad.AutoSize = True
        Me.lblCantidad.ForeColor = System.Drawing.Color.Gold
        Me.lblCantidad.Location = New System.Drawing.Point(16, 397)
        Me.lblCantidad.Name = "lblCantidad"
        Me.lblCantidad.Size = New System.Drawing.Size(71, 13)
        Me.lblCantidad.TabIndex = 29
        Me.lblCantidad.Text = "Cantidad:  "
        '
        'lblMontoBruto
        '
        Me.lblMontoBruto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMontoBruto.AutoSize = True
        Me.lblMontoBruto.ForeColor = System.Drawing.Color.Gold
        Me.lblMontoBruto.Location = New System.Drawing.Point(129, 397)
        Me.lblMontoBruto.Name = "lblMontoBruto"
        Me.lblMontoBruto.Size = New System.Drawing.Size(93, 13)
        Me.lblMontoBruto.TabIndex = 30
        Me.lblMontoBruto.Text = "Total Pagos: $ "
        '
        'lblCuponesNoCargados
        '
        Me.lblCuponesNoCargados.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCuponesNoCargados.AutoEllipsis = True
        Me.lblCuponesNoCargados.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblCuponesNoCargados.Location = New System.Drawing.Point(8, 19)
        Me.lblCuponesNoCargados.Name = "lblCuponesNoCargados"
        Me.lblCuponesNoCargados.Size = New System.Drawing.Size(603, 62)
        Me.lblCuponesNoCargados.TabIndex = 22
        '
        'lblPagosValor
        '
        Me.lblPagosValor.AutoSize = True
        Me.lblPagosValor.ForeColor = System.Drawing.Color.Gold
        Me.lblPagosValor.Location = New System.Drawing.Point(214, 397)
        Me.lblPagosValor.Name = "lblPagosValor"
        Me.lblPagosValor.Size = New System.Drawing.Size(14, 13)
        Me.lblPagosValor.TabIndex = 31
        Me.lblPagosValor.Text = "0"
        '
        'lblTotalComision
        '
        Me.lblTotalComision.AutoSize = True
        Me.lblTotalComision.ForeColor = System.Drawing.Color.Gold
        Me.lblTotalComision.Location = New System.Drawing.Point(400, 397)
        Me.lblTotalComision.Name = "lblTotalComision"
        Me.lblTotalComision.Size = New System.Drawing.Size(14, 13)
        Me.lblTotalComision.TabIndex = 32
        Me.lblTotalComision.Text = "0"
        '
        'lblCantValor
        '
        Me.lblCantValor.AutoSize = True
        Me.lblCantValor.ForeColor = System.Drawing.Color.Gold
        Me.lblCantValor.Location = New System.Drawing.Point(76, 397)
        Me.lblCantValor.Name = "lblCantValor"
        Me.lblCantValor.Size = New System.Drawing.Size(14, 13)
        Me.lblCantValor.TabIndex = 33
        Me.lblCantValor.Text = "0"
        '
        'lblTotal
        '
        Me.lblTotal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotal.AutoSize = True
        Me.lblTotal.ForeColor = System.Drawing.Color.Gold
        Me.lblTotal.Location = New System.Drawing.Point(479, 397)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(85, 13)
        Me.lblTotal.TabIndex = 34
        Me.lblTotal.Text = "Total Neto: $ "
        '
        'lblTotalValor
        '
        Me.lblTotalValor.AutoSize = True
        Me.lblTotalValor.ForeColor = System.Drawing.Color.Gold
        Me.lblTotalValor.Location = New System.Drawing.Point(558, 397)
        Me.lblTotalValor.Name = "lblTotalValor"
        Me.lblTotalValor.Size = New System.Drawing.Size(14, 13)
        Me.lblTotalValor.TabIndex = 35
        Me.lblTotalValor.Text = "0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblCuponesNoCargados)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.GroupBox1.Location = New System.Drawing.Point(12, 293)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(618, 95)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cupones no encontrados"
        '
        'FrmPagosCtaDigital
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(642, 462)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblCantValor)
        Me.Controls.Add(Me.lblCantidad)
        Me.Controls.Add(Me.lblTotalComision)
        Me.Controls.Add(Me.lblPagosValor)
        Me.Controls.Add(Me.lblTotalValor)
        Me.Controls.Add(Me.lblMontoBruto)
        Me.Controls.Add(Me.cbxCuentasDigitales)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTotalPagosDigitales)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.dgvNuevosPagosDigitales)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBuscarPagos)
        Me.Controls.Add(Me.dtpFecha)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Name = "FrmPagosCtaDigital"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pagos Cuenta Digital"
        CType(Me.dgvNuevosPagosDigitales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPagosCtaDigital.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvNuevosPagosDigitales As System.Windows.Forms.DataGridView
    Friend WithEvents btnBuscarPagos As System.Windows.Forms.Button
    Friend WithEvents cmsPagosCtaDigital As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RegistrarPagoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSalir As System.Windows.Forms.Button
    Friend WithEvents dtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTotalPagosDigitales As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbxCuentasDigitales As System.Windows.Forms.ComboBox
    Friend WithEvents lblCantidad As System.Windows.Forms.Label
    Friend WithEvents lblMontoBruto As System.Windows.Forms.Label
    Friend WithEvents lblCuponesNoCargados As System.Windows.Forms.Label
    Friend WithEvents lblPagosValor As System.Windows.Forms.Label
    Friend WithEvents lblTotalComision As System.Windows.Forms.Label
    Friend WithEvents lblCantValor As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblTotalValor As System.Windows.Forms.Label
    Friend WithEvents RegistrarTodosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Cliente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NroCupon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents checksum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Fecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Importe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Comisión As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Registrado As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class
