<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportarPreciosExcel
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gbxCabecera = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnActualizarPrecios = New System.Windows.Forms.Button()
        Me.btnImportar = New System.Windows.Forms.Button()
        Me.btnExportarFormato = New System.Windows.Forms.Button()
        Me.dgvExcelProcesado = New System.Windows.Forms.DataGridView()
        Me.splPrincipal = New System.Windows.Forms.SplitContainer()
        Me.dgvCodigosNoEncontrados = New System.Windows.Forms.DataGridView()
        Me.cod_bar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cod_bar_proveedor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExcelNumeroFila = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.codigoExcelCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.codigoProveedorExcelCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExcelNombreProducto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExcelNuevoPrecioVta = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMayoristaBase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.precioMayoristaExcelCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDescuento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExcelAuxBoolean = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.costoExcelCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.utilidadExcelCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.gbxCabecera.SuspendLayout()
        CType(Me.dgvExcelProcesado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splPrincipal.Panel1.SuspendLayout()
        Me.splPrincipal.Panel2.SuspendLayout()
        Me.splPrincipal.SuspendLayout()
        CType(Me.dgvCodigosNoEncontrados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxCabecera
        '
        Me.gbxCabecera.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxCabecera.Controls.Add(Me.Label1)
        Me.gbxCabecera.Controls.Add(Me.btnActualizarPrecios)
        Me.gbxCabecera.Controls.Add(Me.btnImportar)
        Me.gbxCabecera.Controls.Add(Me.btnExportarFormato)
        Me.gbxCabecera.Location = New System.Drawing.Point(2, 12)
        Me.gbxCabecera.Name = "gbxCabecera"
        Me.gbxCabecera.Size = New System.Drawing.Size(771, 53)
        Me.gbxCabecera.TabIndex = 0
        Me.gbxCabecera.TabStop = False
        Me.gbxCabecera.Text = "Opciones "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(284, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(238, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "*Si el Precio Mayorista es Cero NO Actualizamos."
        '
        'btnActualizarPrecios
        '
        Me.btnActualizarPrecios.Enabled = False
        Me.btnActualizarPrecios.Location = New System.Drawing.Point(140, 19)
        Me.btnActualizarPrecios.Name = "btnActualizarPrecios"
        Me.btnActualizarPrecios.Size = New System.Drawing.Size(124, 23)
        Me.btnActualizarPrecios.TabIndex = 2
        Me.btnActualizarPrecios.Text = "Actaulizar Precios"
        Me.btnActualizarPrecios.UseVisualStyleBackColor = True
        '
        'btnImportar
        '
        Me.btnImportar.Location = New System.Drawing.Point(10, 19)
        Me.btnImportar.Name = "btnImportar"
        Me.btnImportar.Size = New System.Drawing.Size(124, 23)
        Me.btnImportar.TabIndex = 1
        Me.btnImportar.Text = "Importar Archivo"
        Me.btnImportar.UseVisualStyleBackColor = True
        '
        'btnExportarFormato
        '
        Me.btnExportarFormato.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportarFormato.Location = New System.Drawing.Point(641, 19)
        Me.btnExportarFormato.Name = "btnExportarFormato"
        Me.btnExportarFormato.Size = New System.Drawing.Size(124, 23)
        Me.btnExportarFormato.TabIndex = 0
        Me.btnExportarFormato.Text = "Exportar Formato"
        Me.btnExportarFormato.UseVisualStyleBackColor = True
        '
        'dgvExcelProcesado
        '
        Me.dgvExcelProcesado.AllowUserToAddRows = False
        Me.dgvExcelProcesado.AllowUserToDeleteRows = False
        Me.dgvExcelProcesado.AllowUserToOrderColumns = True
        Me.dgvExcelProcesado.AllowUserToResizeRows = False
        Me.dgvExcelProcesado.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvExcelProcesado.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExcelProcesado.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExcelNumeroFila, Me.codigoExcelCol, Me.codigoProveedorExcelCol, Me.colExcelNombreProducto, Me.colExcelNuevoPrecioVta, Me.colMayoristaBase, Me.precioMayoristaExcelCol, Me.colDescuento, Me.colExcelAuxBoolean, Me.costoExcelCol, Me.utilidadExcelCol})
        Me.dgvExcelProcesado.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvExcelProcesado.Location = New System.Drawing.Point(0, 0)
        Me.dgvExcelProcesado.MultiSelect = False
        Me.dgvExcelProcesado.Name = "dgvExcelProcesado"
        Me.dgvExcelProcesado.ReadOnly = True
        Me.dgvExcelProcesado.RowHeadersVisible = False
        Me.dgvExcelProcesado.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvExcelProcesado.Size = New System.Drawing.Size(771, 274)
        Me.dgvExcelProcesado.TabIndex = 0
        Me.dgvExcelProcesado.Visible = False
        '
        'splPrincipal
        '
        Me.splPrincipal.Location = New System.Drawing.Point(2, 71)
        Me.splPrincipal.Name = "splPrincipal"
        Me.splPrincipal.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splPrincipal.Panel1
        '
        Me.splPrincipal.Panel1.Controls.Add(Me.dgvExcelProcesado)
        '
        'splPrincipal.Panel2
        '
        Me.splPrincipal.Panel2.Controls.Add(Me.dgvCodigosNoEncontrados)
        Me.splPrincipal.Size = New System.Drawing.Size(771, 411)
        Me.splPrincipal.SplitterDistance = 274
        Me.splPrincipal.TabIndex = 1
        '
        'dgvCodigosNoEncontrados
        '
        Me.dgvCodigosNoEncontrados.AllowUserToAddRows = False
        Me.dgvCodigosNoEncontrados.AllowUserToDeleteRows = False
        Me.dgvCodigosNoEncontrados.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvCodigosNoEncontrados.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCodigosNoEncontrados.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cod_bar, Me.cod_bar_proveedor})
        Me.dgvCodigosNoEncontrados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCodigosNoEncontrados.Location = New System.Drawing.Point(0, 0)
        Me.dgvCodigosNoEncontrados.Name = "dgvCodigosNoEncontrados"
        Me.dgvCodigosNoEncontrados.ReadOnly = True
        Me.dgvCodigosNoEncontrados.RowHeadersVisible = False
        Me.dgvCodigosNoEncontrados.Size = New System.Drawing.Size(771, 133)
        Me.dgvCodigosNoEncontrados.TabIndex = 0
        '
        'cod_bar
        '
        Me.cod_bar.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.cod_bar.DataPropertyName = "cod_bar"
        Me.cod_bar.HeaderText = "Cód. Barra"
        Me.cod_bar.Name = "cod_bar"
        Me.cod_bar.ReadOnly = True
        Me.cod_bar.Width = 76
        '
        'cod_bar_proveedor
        '
        Me.cod_bar_proveedor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.cod_bar_proveedor.DataPropertyName = "cod_bar_proveedor"
        Me.cod_bar_proveedor.HeaderText = "Cód. Proveedor"
        Me.cod_bar_proveedor.Name = "cod_bar_proveedor"
        Me.cod_bar_proveedor.ReadOnly = True
        Me.cod_bar_proveedor.Width = 97
        '
        'colExcelNumeroFila
        '
        Me.colExcelNumeroFila.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colExcelNumeroFila.DataPropertyName = "numeroFila"
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewCellStyle1.NullValue = "0"
        Me.colExcelNumeroFila.DefaultCellStyle = DataGridViewCellStyle1
        Me.colExcelNumeroFila.HeaderText = ""
        Me.colExcelNumeroFila.Name = "colExcelNumeroFila"
        Me.colExcelNumeroFila.ReadOnly = True
        Me.colExcelNumeroFila.ToolTipText = "Numero de fila correspondiente al archivo excel"
        Me.colExcelNumeroFila.Width = 19
        '
        'codigoExcelCol
        '
        Me.codigoExcelCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.codigoExcelCol.DataPropertyName = "codigoBarra"
        Me.codigoExcelCol.HeaderText = "Cód. Barra"
        Me.codigoExcelCol.Name = "codigoExcelCol"
        Me.codigoExcelCol.ReadOnly = True
        Me.codigoExcelCol.Width = 82
        '
        'codigoProveedorExcelCol
        '
        Me.codigoProveedorExcelCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.codigoProveedorExcelCol.DataPropertyName = "codigoProveedor"
        Me.codigoProveedorExcelCol.HeaderText = "Cód. Proveedor"
        Me.codigoProveedorExcelCol.Name = "codigoProveedorExcelCol"
        Me.codigoProveedorExcelCol.ReadOnly = True
        Me.codigoProveedorExcelCol.Width = 97
        '
        'colExcelNombreProducto
        '
        Me.colExcelNombreProducto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colExcelNombreProducto.DataPropertyName = "v_NombreProducto"
        Me.colExcelNombreProducto.HeaderText = "Producto"
        Me.colExcelNombreProducto.Name = "colExcelNombreProducto"
        Me.colExcelNombreProducto.ReadOnly = True
        Me.colExcelNombreProducto.Width = 75
        '
        'colExcelNuevoPrecioVta
        '
        Me.colExcelNuevoPrecioVta.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colExcelNuevoPrecioVta.DataPropertyName = "precioVenta"
        DataGridViewCellStyle2.Format = "C2"
        DataGridViewCellStyle2.NullValue = "0"
        Me.colExcelNuevoPrecioVta.DefaultCellStyle = DataGridViewCellStyle2
        Me.colExcelNuevoPrecioVta.HeaderText = "Precio Vta"
        Me.colExcelNuevoPrecioVta.Name = "colExcelNuevoPrecioVta"
        Me.colExcelNuevoPrecioVta.ReadOnly = True
        Me.colExcelNuevoPrecioVta.ToolTipText = "Nuevo precio de venta"
        Me.colExcelNuevoPrecioVta.Width = 75
        '
        'colMayoristaBase
        '
        Me.colMayoristaBase.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colMayoristaBase.DataPropertyName = "MayoristaBase"
        DataGridViewCellStyle3.Format = "C2"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.colMayoristaBase.DefaultCellStyle = DataGridViewCellStyle3
        Me.colMayoristaBase.HeaderText = "Mayorista"
        Me.colMayoristaBase.Name = "colMayoristaBase"
        Me.colMayoristaBase.ReadOnly = True
        Me.colMayoristaBase.Width = 77
        '
        'precioMayoristaExcelCol
        '
        Me.precioMayoristaExcelCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.precioMayoristaExcelCol.DataPropertyName = "vListas"
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = "0"
        Me.precioMayoristaExcelCol.DefaultCellStyle = DataGridViewCellStyle4
        Me.precioMayoristaExcelCol.HeaderText = "Listas"
        Me.precioMayoristaExcelCol.Name = "precioMayoristaExcelCol"
        Me.precioMayoristaExcelCol.ReadOnly = True
        Me.precioMayoristaExcelCol.Visible = False
        Me.precioMayoristaExcelCol.Width = 59
        '
        'colDescuento
        '
        Me.colDescuento.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.colDescuento.DataPropertyName = "vDescuentoListas"
        Me.colDescuento.HeaderText = "Descuentos"
        Me.colDescuento.Name = "colDescuento"
        Me.colDescuento.ReadOnly = True
        Me.colDescuento.Visible = False
        Me.colDescuento.Width = 89
        '
        'colExcelAuxBoolean
        '
        Me.colExcelAuxBoolean.DataPropertyName = "auxBoolean"
        Me.colExcelAuxBoolean.HeaderText = "Duplicado"
        Me.colExcelAuxBoolean.Name = "colExcelAuxBoolean"
        Me.colExcelAuxBoolean.ReadOnly = True
        Me.colExcelAuxBoolean.Visible = False
        '
        'costoExcelCol
        '
        Me.costoExcelCol.DataPropertyName = "costo"
        Me.costoExcelCol.HeaderText = "Costo"
        Me.costoExcelCol.Name = "costoExcelCol"
        Me.costoExcelCol.ReadOnly = True
        Me.costoExcelCol.Visible = False
        '
        'utilidadExcelCol
        '
        Me.utilidadExcelCol.DataPropertyName = "utilidad"
        Me.utilidadExcelCol.HeaderText = "Utilidad"
        Me.utilidadExcelCol.Name = "utilidadExcelCol"
        Me.utilidadExcelCol.ReadOnly = True
        Me.utilidadExcelCol.Visible = False
        '
        'FrmImportarPreciosExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 485)
        Me.Controls.Add(Me.splPrincipal)
        Me.Controls.Add(Me.gbxCabecera)
        Me.MinimumSize = New System.Drawing.Size(600, 450)
        Me.Name = "FrmImportarPreciosExcel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Importar precios desde un archivo xls (Excel)"
        Me.gbxCabecera.ResumeLayout(False)
        Me.gbxCabecera.PerformLayout()
        CType(Me.dgvExcelProcesado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splPrincipal.Panel1.ResumeLayout(False)
        Me.splPrincipal.Panel2.ResumeLayout(False)
        CType(Me.splPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splPrincipal.ResumeLayout(False)
        CType(Me.dgvCodigosNoEncontrados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxCabecera As System.Windows.Forms.GroupBox
    Friend WithEvents btnActualizarPrecios As System.Windows.Forms.Button
    Friend WithEvents btnImportar As System.Windows.Forms.Button
    Friend WithEvents btnExportarFormato As System.Windows.Forms.Button
    Friend WithEvents dgvExcelProcesado As System.Windows.Forms.DataGridView
    Friend WithEvents splPrincipal As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvCodigosNoEncontrados As System.Windows.Forms.DataGridView
    Friend WithEvents cod_bar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cod_bar_proveedor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents colExcelNumeroFila As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents codigoExcelCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents codigoProveedorExcelCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExcelNombreProducto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExcelNuevoPrecioVta As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMayoristaBase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents precioMayoristaExcelCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescuento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExcelAuxBoolean As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents costoExcelCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents utilidadExcelCol As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
