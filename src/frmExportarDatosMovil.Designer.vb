<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExportarDatosMovil
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmExportarDatosMovil))
        Me.btnBuscarClientes = New System.Windows.Forms.Button()
        Me.btnBuscarVentas = New System.Windows.Forms.Button()
        Me.labels = New System.Windows.Forms.Label()
        Me.tlpDatos = New System.Windows.Forms.TableLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.labell = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblUltActVentas = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUltActClientes = New System.Windows.Forms.Label()
        Me.lblCantActClientes = New System.Windows.Forms.Label()
        Me.lblCantActVentas = New System.Windows.Forms.Label()
        Me.btnConfirmarProceso = New System.Windows.Forms.Button()
        Me.btnConectarBD = New System.Windows.Forms.Button()
        Me.pnlExportar = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.tlpDatos.SuspendLayout()
        Me.pnlExportar.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBuscarClientes
        '
        Me.btnBuscarClientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarClientes.Image = CType(resources.GetObject("btnBuscarClientes.Image"), System.Drawing.Image)
        Me.btnBuscarClientes.Location = New System.Drawing.Point(220, 63)
        Me.btnBuscarClientes.Margin = New System.Windows.Forms.Padding(80, 5, 10, 5)
        Me.btnBuscarClientes.Name = "btnBuscarClientes"
        Me.btnBuscarClientes.Size = New System.Drawing.Size(38, 32)
        Me.btnBuscarClientes.TabIndex = 0
        Me.btnBuscarClientes.UseVisualStyleBackColor = True
        '
        'btnBuscarVentas
        '
        Me.btnBuscarVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarVentas.Image = CType(resources.GetObject("btnBuscarVentas.Image"), System.Drawing.Image)
        Me.btnBuscarVentas.Location = New System.Drawing.Point(413, 63)
        Me.btnBuscarVentas.Margin = New System.Windows.Forms.Padding(80, 5, 10, 5)
        Me.btnBuscarVentas.Name = "btnBuscarVentas"
        Me.btnBuscarVentas.Size = New System.Drawing.Size(38, 32)
        Me.btnBuscarVentas.TabIndex = 1
        Me.btnBuscarVentas.UseVisualStyleBackColor = True
        '
        'labels
        '
        Me.labels.AutoSize = True
        Me.labels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labels.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labels.Location = New System.Drawing.Point(3, 19)
        Me.labels.Name = "labels"
        Me.labels.Size = New System.Drawing.Size(134, 39)
        Me.labels.TabIndex = 2
        Me.labels.Text = "Ult. Actualiacion"
        Me.labels.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpDatos
        '
        Me.tlpDatos.ColumnCount = 3
        Me.tlpDatos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.21557!))
        Me.tlpDatos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.78443!))
        Me.tlpDatos.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 205.0!))
        Me.tlpDatos.Controls.Add(Me.Label6, 0, 3)
        Me.tlpDatos.Controls.Add(Me.labell, 0, 2)
        Me.tlpDatos.Controls.Add(Me.labels, 0, 1)
        Me.tlpDatos.Controls.Add(Me.Label1, 2, 0)
        Me.tlpDatos.Controls.Add(Me.lblUltActVentas, 2, 1)
        Me.tlpDatos.Controls.Add(Me.Label2, 1, 0)
        Me.tlpDatos.Controls.Add(Me.lblUltActClientes, 1, 1)
        Me.tlpDatos.Controls.Add(Me.lblCantActClientes, 1, 3)
        Me.tlpDatos.Controls.Add(Me.lblCantActVentas, 2, 3)
        Me.tlpDatos.Controls.Add(Me.btnBuscarClientes, 1, 2)
        Me.tlpDatos.Controls.Add(Me.btnBuscarVentas, 2, 2)
        Me.tlpDatos.Location = New System.Drawing.Point(3, 8)
        Me.tlpDatos.Name = "tlpDatos"
        Me.tlpDatos.RowCount = 4
        Me.tlpDatos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.64286!))
        Me.tlpDatos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 39.18919!))
        Me.tlpDatos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 41.89189!))
        Me.tlpDatos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.tlpDatos.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpDatos.Size = New System.Drawing.Size(539, 145)
        Me.tlpDatos.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(134, 45)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Cant. p/ Actualizar"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labell
        '
        Me.labell.AutoSize = True
        Me.labell.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labell.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labell.Location = New System.Drawing.Point(3, 58)
        Me.labell.Name = "labell"
        Me.labell.Size = New System.Drawing.Size(134, 42)
        Me.labell.TabIndex = 4
        Me.labell.Text = "Buscar Actualizados"
        Me.labell.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(336, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 19)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Ventas"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUltActVentas
        '
        Me.lblUltActVentas.AutoSize = True
        Me.lblUltActVentas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUltActVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUltActVentas.Location = New System.Drawing.Point(336, 19)
        Me.lblUltActVentas.Name = "lblUltActVentas"
        Me.lblUltActVentas.Size = New System.Drawing.Size(200, 39)
        Me.lblUltActVentas.TabIndex = 3
        Me.lblUltActVentas.Text = "30/05/2017"
        Me.lblUltActVentas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(143, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(187, 19)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Clientes"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUltActClientes
        '
        Me.lblUltActClientes.AutoSize = True
        Me.lblUltActClientes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUltActClientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUltActClientes.Location = New System.Drawing.Point(143, 19)
        Me.lblUltActClientes.Name = "lblUltActClientes"
        Me.lblUltActClientes.Size = New System.Drawing.Size(187, 39)
        Me.lblUltActClientes.TabIndex = 5
        Me.lblUltActClientes.Text = "30/05/2017"
        Me.lblUltActClientes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCantActClientes
        '
        Me.lblCantActClientes.AutoSize = True
        Me.lblCantActClientes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCantActClientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantActClientes.Location = New System.Drawing.Point(143, 100)
        Me.lblCantActClientes.Name = "lblCantActClientes"
        Me.lblCantActClientes.Size = New System.Drawing.Size(187, 45)
        Me.lblCantActClientes.TabIndex = 9
        Me.lblCantActClientes.Text = "####"
        Me.lblCantActClientes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCantActVentas
        '
        Me.lblCantActVentas.AutoSize = True
        Me.lblCantActVentas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCantActVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCantActVentas.Location = New System.Drawing.Point(336, 100)
        Me.lblCantActVentas.Name = "lblCantActVentas"
        Me.lblCantActVentas.Size = New System.Drawing.Size(200, 45)
        Me.lblCantActVentas.TabIndex = 13
        Me.lblCantActVentas.Text = "####"
        Me.lblCantActVentas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnConfirmarProceso
        '
        Me.btnConfirmarProceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfirmarProceso.Image = Global.base.My.Resources.Resources.disk
        Me.btnConfirmarProceso.Location = New System.Drawing.Point(424, 159)
        Me.btnConfirmarProceso.Name = "btnConfirmarProceso"
        Me.btnConfirmarProceso.Size = New System.Drawing.Size(115, 43)
        Me.btnConfirmarProceso.TabIndex = 4
        Me.btnConfirmarProceso.Text = "Confirmar Exportación"
        Me.btnConfirmarProceso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnConfirmarProceso.UseVisualStyleBackColor = True
        '
        'btnConectarBD
        '
        Me.btnConectarBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConectarBD.Location = New System.Drawing.Point(12, 12)
        Me.btnConectarBD.Name = "btnConectarBD"
        Me.btnConectarBD.Size = New System.Drawing.Size(131, 28)
        Me.btnConectarBD.TabIndex = 10
        Me.btnConectarBD.Text = "Conectar BD Móvil"
        Me.btnConectarBD.UseVisualStyleBackColor = True
        '
        'pnlExportar
        '
        Me.pnlExportar.Controls.Add(Me.ProgressBar1)
        Me.pnlExportar.Controls.Add(Me.tlpDatos)
        Me.pnlExportar.Controls.Add(Me.btnConfirmarProceso)
        Me.pnlExportar.Location = New System.Drawing.Point(12, 53)
        Me.pnlExportar.Name = "pnlExportar"
        Me.pnlExportar.Size = New System.Drawing.Size(552, 211)
        Me.pnlExportar.TabIndex = 13
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 185)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(415, 23)
        Me.ProgressBar1.TabIndex = 5
        '
        'FrmExportarDatosMovil
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 279)
        Me.Controls.Add(Me.btnConectarBD)
        Me.Controls.Add(Me.pnlExportar)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(589, 318)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(589, 318)
        Me.Name = "FrmExportarDatosMovil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exportar Información"
        Me.tlpDatos.ResumeLayout(False)
        Me.tlpDatos.PerformLayout()
        Me.pnlExportar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBuscarClientes As System.Windows.Forms.Button
    Friend WithEvents btnBuscarVentas As System.Windows.Forms.Button
    Friend WithEvents labels As System.Windows.Forms.Label
    Friend WithEvents tlpDatos As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblUltActClientes As System.Windows.Forms.Label
    Friend WithEvents labell As System.Windows.Forms.Label
    Friend WithEvents lblUltActVentas As System.Windows.Forms.Label
    Friend WithEvents btnConfirmarProceso As System.Windows.Forms.Button
    Friend WithEvents btnConectarBD As System.Windows.Forms.Button
    Friend WithEvents pnlExportar As System.Windows.Forms.Panel
    Friend WithEvents lblCantActVentas As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblCantActClientes As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
