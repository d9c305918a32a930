<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRendiciones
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
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnConfirmar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnSeleArchivo = New System.Windows.Forms.Button()
        Me.dgvConvenio = New System.Windows.Forms.DataGridView()
        Me.colFechaRendicion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFacturaId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.vAsociadoDataGridViewCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DocumentoDataGridViewCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCUIT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCuenta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTelefono = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CuotaDataGridViewCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCBU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConvenio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNroTarjeta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNroTarjetaNuevo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConfirmado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColError = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVendedor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblTotalConfir = New System.Windows.Forms.Label()
        Me.lblRegistros = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.LblCantConfir = New System.Windows.Forms.Label()
        Me.LblErrEntidad = New System.Windows.Forms.Label()
        Me.lblTotalCobrados = New System.Windows.Forms.Label()
        Me.btnBuscarDuplicado = New System.Windows.Forms.Button()
        Me.lblTotalReversiones = New System.Windows.Forms.Label()
        Me.btnExportar = New System.Windows.Forms.Button()
        Me.cmsExportar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNoConfirmados = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoConfExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoConfCsv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaldosAFavor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaldosExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaldosCsv = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgvConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsExportar.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnConfirmar
        '
        Me.btnConfirmar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConfirmar.Enabled = False
        Me.btnConfirmar.Location = New System.Drawing.Point(485, 499)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.Size = New System.Drawing.Size(73, 23)
        Me.btnConfirmar.TabIndex = 18
        Me.btnConfirmar.Text = "Confirmar"
        Me.btnConfirmar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(566, 499)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(73, 23)
        Me.btnCancelar.TabIndex = 15
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnSeleArchivo
        '
        Me.btnSeleArchivo.Location = New System.Drawing.Point(12, 12)
        Me.btnSeleArchivo.Name = "btnSeleArchivo"
        Me.btnSeleArchivo.Size = New System.Drawing.Size(120, 23)
        Me.btnSeleArchivo.TabIndex = 14
        Me.btnSeleArchivo.Text = "Seleccionar Archivo"
        Me.btnSeleArchivo.UseVisualStyleBackColor = True
        '
        'dgvConvenio
        '
        Me.dgvConvenio.AllowUserToAddRows = False
        Me.dgvConvenio.AllowUserToDeleteRows = False
        Me.dgvConvenio.AllowUserToOrderColumns = True
        Me.dgvConvenio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvConvenio.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvConvenio.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConvenio.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFechaRendicion, Me.colFacturaId, Me.vAsociadoDataGridViewCol, Me.DocumentoDataGridViewCol, Me.colCUIT, Me.colCuenta, Me.colTelefono, Me.CuotaDataGridViewCol, Me.colCBU, Me.colConvenio, Me.colNroTarjeta, Me.colNroTarjetaNuevo, Me.colConfirmado, Me.ColError, Me.colVendedor})
        Me.dgvConvenio.Location = New System.Drawing.Point(5, 43)
        Me.dgvConvenio.Name = "dgvConvenio"
        Me.dgvConvenio.ReadOnly = True
        Me.dgvConvenio.RowHeadersVisible = False
        Me.dgvConvenio.RowHeadersWidth = 51
        Me.dgvConvenio.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvConvenio.Size = New System.Drawing.Size(641, 373)
        Me.dgvConvenio.TabIndex = 22
        '
        'colFechaRendicion
        '
        Me.colFechaRendicion.DataPropertyName = "FechaRendicion"
        Me.colFechaRendicion.HeaderText = "Fecha Rendicion"
        Me.colFechaRendicion.MinimumWidth = 6
        Me.colFechaRendicion.Name = "colFechaRendicion"
        Me.colFechaRendicion.ReadOnly = True
        Me.colFechaRendicion.Width = 125
        '
        'colFacturaId
        '
        Me.colFacturaId.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colFacturaId.DataPropertyName = "FacturaId"
        Me.colFacturaId.HeaderText = "FacturaId"
        Me.colFacturaId.MinimumWidth = 6
        Me.colFacturaId.Name = "colFacturaId"
        Me.colFacturaId.ReadOnly = True
        Me.colFacturaId.Visible = False
        '
        'vAsociadoDataGridViewCol
        '
        Me.vAsociadoDataGridViewCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.vAsociadoDataGridViewCol.DataPropertyName = "vAyN"
        Me.vAsociadoDataGridViewCol.HeaderText = "Cliente"
        Me.vAsociadoDataGridViewCol.MinimumWidth = 6
        Me.vAsociadoDataGridViewCol.Name = "vAsociadoDataGridViewCol"
        Me.vAsociadoDataGridViewCol.ReadOnly = True
        Me.vAsociadoDataGridViewCol.Width = 64
        '
        'DocumentoDataGridViewCol
        '
        Me.DocumentoDataGridViewCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DocumentoDataGridViewCol.DataPropertyName = "VNDoc"
        Me.DocumentoDataGridViewCol.HeaderText = "D.N.I."
        Me.DocumentoDataGridViewCol.MinimumWidth = 6
        Me.DocumentoDataGridViewCol.Name = "DocumentoDataGridViewCol"
        Me.DocumentoDataGridViewCol.ReadOnly = True
        Me.DocumentoDataGridViewCol.Width = 60
        '
        'colCUIT
        '
        Me.colCUIT.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colCUIT.DataPropertyName = "vCuit"
        Me.colCUIT.HeaderText = "C.U.I.T."
        Me.colCUIT.Name = "colCUIT"
        Me.colCUIT.ReadOnly = True
        Me.colCUIT.Width = 69
        '
        'colCuenta
        '
        Me.colCuenta.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colCuenta.DataPropertyName = "CuentaConvenio"
        Me.colCuenta.HeaderText = "Cuenta Convenio"
        Me.colCuenta.MinimumWidth = 6
        Me.colCuenta.Name = "colCuenta"
        Me.colCuenta.ReadOnly = True
        Me.colCuenta.Width = 105
        '
        'colTelefono
        '
        Me.colTelefono.DataPropertyName = "vTelefono"
        Me.colTelefono.HeaderText = "Teléfono"
        Me.colTelefono.MinimumWidth = 6
        Me.colTelefono.Name = "colTelefono"
        Me.colTelefono.ReadOnly = True
        Me.colTelefono.Width = 125
        '
        'CuotaDataGridViewCol
        '
        Me.CuotaDataGridViewCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.CuotaDataGridViewCol.DataPropertyName = "Importe"
        DataGridViewCellStyle10.Format = "C2"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.CuotaDataGridViewCol.DefaultCellStyle = DataGridViewCellStyle10
        Me.CuotaDataGridViewCol.HeaderText = "Importe"
        Me.CuotaDataGridViewCol.MinimumWidth = 6
        Me.CuotaDataGridViewCol.Name = "CuotaDataGridViewCol"
        Me.CuotaDataGridViewCol.ReadOnly = True
        Me.CuotaDataGridViewCol.Width = 67
        '
        'colCBU
        '
        Me.colCBU.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colCBU.DataPropertyName = "CBU"
        Me.colCBU.HeaderText = "CBU"
        Me.colCBU.MinimumWidth = 6
        Me.colCBU.Name = "colCBU"
        Me.colCBU.ReadOnly = True
        Me.colCBU.Width = 54
        '
        'colConvenio
        '
        Me.colConvenio.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colConvenio.DataPropertyName = "v_Convenio"
        Me.colConvenio.HeaderText = "Cuenta"
        Me.colConvenio.MinimumWidth = 6
        Me.colConvenio.Name = "colConvenio"
        Me.colConvenio.ReadOnly = True
        Me.colConvenio.Width = 66
        '
        'colNroTarjeta
        '
        Me.colNroTarjeta.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colNroTarjeta.DataPropertyName = "NroTarjeta"
        Me.colNroTarjeta.HeaderText = "Tarjeta"
        Me.colNroTarjeta.MinimumWidth = 6
        Me.colNroTarjeta.Name = "colNroTarjeta"
        Me.colNroTarjeta.ReadOnly = True
        Me.colNroTarjeta.Width = 65
        '
        'colNroTarjetaNuevo
        '
        Me.colNroTarjetaNuevo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colNroTarjetaNuevo.DataPropertyName = "NroTarjetaNuevo"
        Me.colNroTarjetaNuevo.HeaderText = "Nro. Tarjeta N."
        Me.colNroTarjetaNuevo.MinimumWidth = 6
        Me.colNroTarjetaNuevo.Name = "colNroTarjetaNuevo"
        Me.colNroTarjetaNuevo.ReadOnly = True
        Me.colNroTarjetaNuevo.Visible = False
        '
        'colConfirmado
        '
        Me.colConfirmado.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colConfirmado.DataPropertyName = "Confirmado"
        Me.colConfirmado.HeaderText = "OK"
        Me.colConfirmado.MinimumWidth = 6
        Me.colConfirmado.Name = "colConfirmado"
        Me.colConfirmado.ReadOnly = True
        Me.colConfirmado.Width = 47
        '
        'ColError
        '
        Me.ColError.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.ColError.DataPropertyName = "DescripcionConfirmacion"
        Me.ColError.HeaderText = "Mensaje"
        Me.ColError.MinimumWidth = 6
        Me.ColError.Name = "ColError"
        Me.ColError.ReadOnly = True
        Me.ColError.Width = 72
        '
        'colVendedor
        '
        Me.colVendedor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colVendedor.DataPropertyName = "vVendedor"
        Me.colVendedor.HeaderText = "Vendedor"
        Me.colVendedor.MinimumWidth = 6
        Me.colVendedor.Name = "colVendedor"
        Me.colVendedor.ReadOnly = True
        Me.colVendedor.Width = 78
        '
        'lblTotalConfir
        '
        Me.lblTotalConfir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalConfir.AutoSize = True
        Me.lblTotalConfir.Location = New System.Drawing.Point(2, 469)
        Me.lblTotalConfir.Name = "lblTotalConfir"
        Me.lblTotalConfir.Size = New System.Drawing.Size(104, 13)
        Me.lblTotalConfir.TabIndex = 23
        Me.lblTotalConfir.Text = "Total Confirmados: 0"
        '
        'lblRegistros
        '
        Me.lblRegistros.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRegistros.AutoSize = True
        Me.lblRegistros.Location = New System.Drawing.Point(2, 428)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(123, 13)
        Me.lblRegistros.TabIndex = 25
        Me.lblRegistros.Text = "Cantidad de Registros: 0"
        '
        'lblError
        '
        Me.lblError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblError.Location = New System.Drawing.Point(452, 469)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(194, 22)
        Me.lblError.TabIndex = 26
        Me.lblError.Text = "Error Confirmados"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblCantConfir
        '
        Me.LblCantConfir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblCantConfir.AutoSize = True
        Me.LblCantConfir.Location = New System.Drawing.Point(2, 448)
        Me.LblCantConfir.Name = "LblCantConfir"
        Me.LblCantConfir.Size = New System.Drawing.Size(137, 13)
        Me.LblCantConfir.TabIndex = 31
        Me.LblCantConfir.Text = "Cantidad de Confirmados: 0"
        '
        'LblErrEntidad
        '
        Me.LblErrEntidad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblErrEntidad.Location = New System.Drawing.Point(452, 448)
        Me.LblErrEntidad.Name = "LblErrEntidad"
        Me.LblErrEntidad.Size = New System.Drawing.Size(194, 22)
        Me.LblErrEntidad.TabIndex = 32
        Me.LblErrEntidad.Text = "Error proceso"
        Me.LblErrEntidad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblErrEntidad.Visible = False
        '
        'lblTotalCobrados
        '
        Me.lblTotalCobrados.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalCobrados.AutoSize = True
        Me.lblTotalCobrados.Location = New System.Drawing.Point(2, 489)
        Me.lblTotalCobrados.Name = "lblTotalCobrados"
        Me.lblTotalCobrados.Size = New System.Drawing.Size(91, 13)
        Me.lblTotalCobrados.TabIndex = 34
        Me.lblTotalCobrados.Text = "Total Cobrados: 0"
        '
        'btnBuscarDuplicado
        '
        Me.btnBuscarDuplicado.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuscarDuplicado.Location = New System.Drawing.Point(301, 499)
        Me.btnBuscarDuplicado.Name = "btnBuscarDuplicado"
        Me.btnBuscarDuplicado.Size = New System.Drawing.Size(124, 23)
        Me.btnBuscarDuplicado.TabIndex = 35
        Me.btnBuscarDuplicado.Text = "Buscar Duplicados"
        Me.btnBuscarDuplicado.UseVisualStyleBackColor = True
        '
        'lblTotalReversiones
        '
        Me.lblTotalReversiones.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTotalReversiones.AutoSize = True
        Me.lblTotalReversiones.Location = New System.Drawing.Point(2, 509)
        Me.lblTotalReversiones.Name = "lblTotalReversiones"
        Me.lblTotalReversiones.Size = New System.Drawing.Size(105, 13)
        Me.lblTotalReversiones.TabIndex = 36
        Me.lblTotalReversiones.Text = "Total Reversiones: 0"
        '
        'btnExportar
        '
        Me.btnExportar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportar.Location = New System.Drawing.Point(489, 423)
        Me.btnExportar.Name = "btnExportar"
        Me.btnExportar.Size = New System.Drawing.Size(150, 23)
        Me.btnExportar.TabIndex = 37
        Me.btnExportar.Text = "Exportar Resultados  ▾"
        Me.btnExportar.UseVisualStyleBackColor = True
        Me.btnExportar.Visible = False
        '
        'cmsExportar
        '
        Me.cmsExportar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNoConfirmados, Me.mnuSaldosAFavor})
        Me.cmsExportar.Name = "cmsExportar"
        Me.cmsExportar.Size = New System.Drawing.Size(208, 48)
        '
        'mnuNoConfirmados
        '
        Me.mnuNoConfirmados.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNoConfExcel, Me.mnuNoConfCsv})
        Me.mnuNoConfirmados.Name = "mnuNoConfirmados"
        Me.mnuNoConfirmados.Size = New System.Drawing.Size(207, 22)
        Me.mnuNoConfirmados.Text = "Clientes No Confirmados"
        '
        'mnuNoConfExcel
        '
        Me.mnuNoConfExcel.Name = "mnuNoConfExcel"
        Me.mnuNoConfExcel.Size = New System.Drawing.Size(155, 22)
        Me.mnuNoConfExcel.Text = "Exportar a Excel"
        '
        'mnuNoConfCsv
        '
        Me.mnuNoConfCsv.Name = "mnuNoConfCsv"
        Me.mnuNoConfCsv.Size = New System.Drawing.Size(155, 22)
        Me.mnuNoConfCsv.Text = "Exportar a CSV"
        '
        'mnuSaldosAFavor
        '
        Me.mnuSaldosAFavor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaldosExcel, Me.mnuSaldosCsv})
        Me.mnuSaldosAFavor.Name = "mnuSaldosAFavor"
        Me.mnuSaldosAFavor.Size = New System.Drawing.Size(207, 22)
        Me.mnuSaldosAFavor.Text = "Saldos a Favor"
        '
        'mnuSaldosExcel
        '
        Me.mnuSaldosExcel.Name = "mnuSaldosExcel"
        Me.mnuSaldosExcel.Size = New System.Drawing.Size(155, 22)
        Me.mnuSaldosExcel.Text = "Exportar a Excel"
        '
        'mnuSaldosCsv
        '
        Me.mnuSaldosCsv.Name = "mnuSaldosCsv"
        Me.mnuSaldosCsv.Size = New System.Drawing.Size(155, 22)
        Me.mnuSaldosCsv.Text = "Exportar a CSV"
        '
        'FrmRendiciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 528)
        Me.Controls.Add(Me.btnExportar)
        Me.Controls.Add(Me.lblTotalReversiones)
        Me.Controls.Add(Me.btnBuscarDuplicado)
        Me.Controls.Add(Me.lblTotalCobrados)
        Me.Controls.Add(Me.LblErrEntidad)
        Me.Controls.Add(Me.LblCantConfir)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblRegistros)
        Me.Controls.Add(Me.lblTotalConfir)
        Me.Controls.Add(Me.dgvConvenio)
        Me.Controls.Add(Me.btnConfirmar)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnSeleArchivo)
        Me.Name = "FrmRendiciones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rendiciones de los Convenios con los Bancos"
        CType(Me.dgvConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsExportar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnConfirmar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnSeleArchivo As System.Windows.Forms.Button
    Friend WithEvents dgvConvenio As System.Windows.Forms.DataGridView
    Friend WithEvents lblTotalConfir As System.Windows.Forms.Label
    Friend WithEvents lblRegistros As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents LblCantConfir As System.Windows.Forms.Label
    Friend WithEvents LblErrEntidad As System.Windows.Forms.Label
    Friend WithEvents lblTotalCobrados As System.Windows.Forms.Label
    Friend WithEvents btnBuscarDuplicado As System.Windows.Forms.Button
    Friend WithEvents colFechaRendicion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFacturaId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents vAsociadoDataGridViewCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DocumentoDataGridViewCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCUIT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCuenta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTelefono As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CuotaDataGridViewCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCBU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colConvenio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNroTarjeta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNroTarjetaNuevo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colConfirmado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColError As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVendedor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblTotalReversiones As System.Windows.Forms.Label
    Friend WithEvents btnExportar As System.Windows.Forms.Button
    Friend WithEvents cmsExportar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuNoConfirmados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNoConfExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNoConfCsv As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaldosAFavor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaldosExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaldosCsv As System.Windows.Forms.ToolStripMenuItem
End Class
