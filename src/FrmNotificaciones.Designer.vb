<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNotificaciones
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNotificaciones))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.splPrincipal = New System.Windows.Forms.SplitContainer()
        Me.splMostrar = New System.Windows.Forms.SplitContainer()
        Me.tableMostrar = New System.Windows.Forms.TableLayoutPanel()
        Me.dgvNotificaciones = New System.Windows.Forms.DataGridView()
        Me.cmsNotif = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnNuevaNotif = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnModificarNotif = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBuscarInactivas = New System.Windows.Forms.ToolStripMenuItem()
        Me.splNuevo = New System.Windows.Forms.SplitContainer()
        Me.tableNuevo = New System.Windows.Forms.TableLayoutPanel()
        Me.dtpFin = New System.Windows.Forms.DateTimePicker()
        Me.chkFin = New System.Windows.Forms.CheckBox()
        Me.dtpInicio = New System.Windows.Forms.DateTimePicker()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.webNuevo = New System.Windows.Forms.WebBrowser()
        Me.trvUsuariosAdignados = New System.Windows.Forms.TreeView()
        Me.trvRolesAsignados = New System.Windows.Forms.TreeView()
        Me.trvUsuariosEdicion = New System.Windows.Forms.TreeView()
        Me.trvRolesEdicion = New System.Windows.Forms.TreeView()
        Me.webMostrar = New System.Windows.Forms.WebBrowser()
        Me.btnGuardar = New System.Windows.Forms.ToolStripButton()
        Me.btnCancelar = New System.Windows.Forms.ToolStripButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.colFechaInicio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFechaFin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.splPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splPrincipal.Panel1.SuspendLayout()
        Me.splPrincipal.Panel2.SuspendLayout()
        Me.splPrincipal.SuspendLayout()
        CType(Me.splMostrar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMostrar.Panel1.SuspendLayout()
        Me.splMostrar.Panel2.SuspendLayout()
        Me.splMostrar.SuspendLayout()
        Me.tableMostrar.SuspendLayout()
        CType(Me.dgvNotificaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsNotif.SuspendLayout()
        CType(Me.splNuevo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splNuevo.Panel1.SuspendLayout()
        Me.splNuevo.Panel2.SuspendLayout()
        Me.splNuevo.SuspendLayout()
        Me.tableNuevo.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'splPrincipal
        '
        Me.splPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.splPrincipal.Name = "splPrincipal"
        Me.splPrincipal.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splPrincipal.Panel1
        '
        Me.splPrincipal.Panel1.Controls.Add(Me.splMostrar)
        '
        'splPrincipal.Panel2
        '
        Me.splPrincipal.Panel2.Controls.Add(Me.splNuevo)
        Me.splPrincipal.Size = New System.Drawing.Size(884, 561)
        Me.splPrincipal.SplitterDistance = 332
        Me.splPrincipal.TabIndex = 1
        '
        'splMostrar
        '
        Me.splMostrar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMostrar.Location = New System.Drawing.Point(0, 0)
        Me.splMostrar.Name = "splMostrar"
        '
        'splMostrar.Panel1
        '
        Me.splMostrar.Panel1.Controls.Add(Me.tableMostrar)
        Me.splMostrar.Panel1.Controls.Add(Me.dgvNotificaciones)
        '
        'splMostrar.Panel2
        '
        Me.splMostrar.Panel2.Controls.Add(Me.webMostrar)
        Me.splMostrar.Size = New System.Drawing.Size(884, 332)
        Me.splMostrar.SplitterDistance = 300
        Me.splMostrar.TabIndex = 2
        '
        'tableMostrar
        '
        Me.tableMostrar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tableMostrar.ColumnCount = 2
        Me.tableMostrar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 62.84722!))
        Me.tableMostrar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.15278!))
        Me.tableMostrar.Controls.Add(Me.Label3, 1, 0)
        Me.tableMostrar.Controls.Add(Me.trvRolesAsignados, 1, 1)
        Me.tableMostrar.Controls.Add(Me.trvUsuariosAdignados, 0, 1)
        Me.tableMostrar.Controls.Add(Me.Label2, 0, 0)
        Me.tableMostrar.Location = New System.Drawing.Point(6, 149)
        Me.tableMostrar.Name = "tableMostrar"
        Me.tableMostrar.RowCount = 2
        Me.tableMostrar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableMostrar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableMostrar.Size = New System.Drawing.Size(288, 180)
        Me.tableMostrar.TabIndex = 2
        '
        'dgvNotificaciones
        '
        Me.dgvNotificaciones.AllowUserToAddRows = False
        Me.dgvNotificaciones.AllowUserToDeleteRows = False
        Me.dgvNotificaciones.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvNotificaciones.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvNotificaciones.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvNotificaciones.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNotificaciones.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFechaInicio, Me.colFechaFin})
        Me.dgvNotificaciones.ContextMenuStrip = Me.cmsNotif
        Me.dgvNotificaciones.Location = New System.Drawing.Point(6, 3)
        Me.dgvNotificaciones.Name = "dgvNotificaciones"
        Me.dgvNotificaciones.ReadOnly = True
        Me.dgvNotificaciones.RowHeadersVisible = False
        Me.dgvNotificaciones.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNotificaciones.Size = New System.Drawing.Size(170, 140)
        Me.dgvNotificaciones.TabIndex = 0
        '
        'cmsNotif
        '
        Me.cmsNotif.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNuevaNotif, Me.btnModificarNotif, Me.btnBuscarInactivas})
        Me.cmsNotif.Name = "ContextMenuStrip1"
        Me.cmsNotif.Size = New System.Drawing.Size(238, 70)
        '
        'btnNuevaNotif
        '
        Me.btnNuevaNotif.Name = "btnNuevaNotif"
        Me.btnNuevaNotif.Size = New System.Drawing.Size(237, 22)
        Me.btnNuevaNotif.Text = "Nueva Notificación"
        '
        'btnModificarNotif
        '
        Me.btnModificarNotif.Name = "btnModificarNotif"
        Me.btnModificarNotif.Size = New System.Drawing.Size(237, 22)
        Me.btnModificarNotif.Text = "Modificar Notificación"
        '
        'btnBuscarInactivas
        '
        Me.btnBuscarInactivas.Name = "btnBuscarInactivas"
        Me.btnBuscarInactivas.Size = New System.Drawing.Size(237, 22)
        Me.btnBuscarInactivas.Text = "Buscar Notificaciones Inactivas"
        '
        'splNuevo
        '
        Me.splNuevo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splNuevo.Location = New System.Drawing.Point(0, 0)
        Me.splNuevo.Name = "splNuevo"
        '
        'splNuevo.Panel1
        '
        Me.splNuevo.Panel1.Controls.Add(Me.tableNuevo)
        Me.splNuevo.Panel1.Controls.Add(Me.dtpFin)
        Me.splNuevo.Panel1.Controls.Add(Me.chkFin)
        Me.splNuevo.Panel1.Controls.Add(Me.dtpInicio)
        Me.splNuevo.Panel1.Controls.Add(Me.ToolStrip1)
        Me.splNuevo.Panel1.Controls.Add(Me.Label1)
        '
        'splNuevo.Panel2
        '
        Me.splNuevo.Panel2.Controls.Add(Me.webNuevo)
        Me.splNuevo.Size = New System.Drawing.Size(884, 225)
        Me.splNuevo.SplitterDistance = 300
        Me.splNuevo.TabIndex = 3
        '
        'tableNuevo
        '
        Me.tableNuevo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tableNuevo.ColumnCount = 2
        Me.tableNuevo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.tableNuevo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tableNuevo.Controls.Add(Me.trvRolesEdicion, 0, 0)
        Me.tableNuevo.Controls.Add(Me.trvUsuariosEdicion, 0, 0)
        Me.tableNuevo.Location = New System.Drawing.Point(3, 32)
        Me.tableNuevo.Name = "tableNuevo"
        Me.tableNuevo.RowCount = 1
        Me.tableNuevo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableNuevo.Size = New System.Drawing.Size(294, 165)
        Me.tableNuevo.TabIndex = 1
        '
        'dtpFin
        '
        Me.dtpFin.Enabled = False
        Me.dtpFin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFin.Location = New System.Drawing.Point(198, 6)
        Me.dtpFin.Name = "dtpFin"
        Me.dtpFin.Size = New System.Drawing.Size(97, 20)
        Me.dtpFin.TabIndex = 4
        '
        'chkFin
        '
        Me.chkFin.AutoSize = True
        Me.chkFin.Location = New System.Drawing.Point(152, 8)
        Me.chkFin.Name = "chkFin"
        Me.chkFin.Size = New System.Drawing.Size(43, 17)
        Me.chkFin.TabIndex = 3
        Me.chkFin.Text = "Fin:"
        Me.chkFin.UseVisualStyleBackColor = True
        '
        'dtpInicio
        '
        Me.dtpInicio.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInicio.Location = New System.Drawing.Point(49, 6)
        Me.dtpInicio.Name = "dtpInicio"
        Me.dtpInicio.Size = New System.Drawing.Size(97, 20)
        Me.dtpInicio.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnGuardar, Me.btnCancelar})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 200)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(300, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Inicio:"
        '
        'webNuevo
        '
        Me.webNuevo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webNuevo.Location = New System.Drawing.Point(0, 0)
        Me.webNuevo.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webNuevo.Name = "webNuevo"
        Me.webNuevo.Size = New System.Drawing.Size(580, 225)
        Me.webNuevo.TabIndex = 3
        '
        'trvUsuariosAdignados
        '
        Me.trvUsuariosAdignados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvUsuariosAdignados.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvUsuariosAdignados.Location = New System.Drawing.Point(3, 23)
        Me.trvUsuariosAdignados.Name = "trvUsuariosAdignados"
        Me.trvUsuariosAdignados.Size = New System.Drawing.Size(174, 154)
        Me.trvUsuariosAdignados.TabIndex = 0
        '
        'trvRolesAsignados
        '
        Me.trvRolesAsignados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvRolesAsignados.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvRolesAsignados.Location = New System.Drawing.Point(183, 23)
        Me.trvRolesAsignados.Name = "trvRolesAsignados"
        Me.trvRolesAsignados.Size = New System.Drawing.Size(102, 154)
        Me.trvRolesAsignados.TabIndex = 1
        '
        'trvUsuariosEdicion
        '
        Me.trvUsuariosEdicion.CheckBoxes = True
        Me.trvUsuariosEdicion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvUsuariosEdicion.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvUsuariosEdicion.Location = New System.Drawing.Point(3, 3)
        Me.trvUsuariosEdicion.Name = "trvUsuariosEdicion"
        Me.trvUsuariosEdicion.Size = New System.Drawing.Size(170, 159)
        Me.trvUsuariosEdicion.TabIndex = 1
        '
        'trvRolesEdicion
        '
        Me.trvRolesEdicion.CheckBoxes = True
        Me.trvRolesEdicion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvRolesEdicion.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvRolesEdicion.Location = New System.Drawing.Point(179, 3)
        Me.trvRolesEdicion.Name = "trvRolesEdicion"
        Me.trvRolesEdicion.Size = New System.Drawing.Size(112, 159)
        Me.trvRolesEdicion.TabIndex = 2
        '
        'webMostrar
        '
        Me.webMostrar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webMostrar.Location = New System.Drawing.Point(0, 0)
        Me.webMostrar.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webMostrar.Name = "webMostrar"
        Me.webMostrar.ScrollBarsEnabled = False
        Me.webMostrar.Size = New System.Drawing.Size(580, 332)
        Me.webMostrar.TabIndex = 1
        '
        'btnGuardar
        '
        Me.btnGuardar.Image = CType(resources.GetObject("btnGuardar.Image"), System.Drawing.Image)
        Me.btnGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(69, 22)
        Me.btnGuardar.Text = "Guardar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(73, 22)
        Me.btnCancelar.Text = "Cancelar"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Usuarios Receptores"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(183, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Roles Receptores"
        '
        'colFechaInicio
        '
        Me.colFechaInicio.DataPropertyName = "fecha_inicio"
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.colFechaInicio.DefaultCellStyle = DataGridViewCellStyle1
        Me.colFechaInicio.HeaderText = "Inicio"
        Me.colFechaInicio.Name = "colFechaInicio"
        Me.colFechaInicio.ReadOnly = True
        Me.colFechaInicio.Width = 80
        '
        'colFechaFin
        '
        Me.colFechaFin.DataPropertyName = "v_FechaFin"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.colFechaFin.DefaultCellStyle = DataGridViewCellStyle2
        Me.colFechaFin.HeaderText = "Fin"
        Me.colFechaFin.Name = "colFechaFin"
        Me.colFechaFin.ReadOnly = True
        Me.colFechaFin.Width = 80
        '
        'FrmNotificaciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.splPrincipal)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FrmNotificaciones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Notificaciones"
        Me.splPrincipal.Panel1.ResumeLayout(False)
        Me.splPrincipal.Panel2.ResumeLayout(False)
        CType(Me.splPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splPrincipal.ResumeLayout(False)
        Me.splMostrar.Panel1.ResumeLayout(False)
        Me.splMostrar.Panel2.ResumeLayout(False)
        CType(Me.splMostrar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMostrar.ResumeLayout(False)
        Me.tableMostrar.ResumeLayout(False)
        Me.tableMostrar.PerformLayout()
        CType(Me.dgvNotificaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsNotif.ResumeLayout(False)
        Me.splNuevo.Panel1.ResumeLayout(False)
        Me.splNuevo.Panel1.PerformLayout()
        Me.splNuevo.Panel2.ResumeLayout(False)
        CType(Me.splNuevo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splNuevo.ResumeLayout(False)
        Me.tableNuevo.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splPrincipal As System.Windows.Forms.SplitContainer
    Friend WithEvents splMostrar As System.Windows.Forms.SplitContainer
    Friend WithEvents splNuevo As System.Windows.Forms.SplitContainer
    Friend WithEvents webNuevo As System.Windows.Forms.WebBrowser
    Friend WithEvents dgvNotificaciones As System.Windows.Forms.DataGridView
    Friend WithEvents dtpFin As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFin As System.Windows.Forms.CheckBox
    Friend WithEvents dtpInicio As System.Windows.Forms.DateTimePicker
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnGuardar As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancelar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tableNuevo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmsNotif As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnNuevaNotif As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnModificarNotif As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnBuscarInactivas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tableMostrar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents trvRolesAsignados As System.Windows.Forms.TreeView
    Friend WithEvents trvUsuariosAdignados As System.Windows.Forms.TreeView
    Friend WithEvents trvRolesEdicion As System.Windows.Forms.TreeView
    Friend WithEvents trvUsuariosEdicion As System.Windows.Forms.TreeView
    Friend WithEvents webMostrar As System.Windows.Forms.WebBrowser
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents colFechaInicio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFechaFin As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
