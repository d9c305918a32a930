<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmPrincipal
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.msMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuCobranzas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRendiciones = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProcesoEcom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHerramientas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotificaciones = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportarDatosMovil = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProveedores = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBuscarProveedores = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVendedores = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPagoComisiones = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReportes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGestionSucursal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReposicion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInventarioDeposito = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportarPreciosExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ssEstado = New System.Windows.Forms.StatusStrip()
        Me.lblSesion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssEstado.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMenu
        '
        Me.msMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCobranzas, Me.mnuStock, Me.mnuProveedores, Me.mnuReportes, Me.mnuHerramientas})
        Me.msMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMenu.Name = "msMenu"
        Me.msMenu.Size = New System.Drawing.Size(1024, 24)
        Me.msMenu.TabIndex = 0
        '
        'mnuCobranzas
        '
        Me.mnuCobranzas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRendiciones, Me.mnuProcesoEcom})
        Me.mnuCobranzas.Name = "mnuCobranzas"
        Me.mnuCobranzas.Text = "&Cobranzas"
        '
        'mnuRendiciones
        '
        Me.mnuRendiciones.Name = "mnuRendiciones"
        Me.mnuRendiciones.Text = "&Rendiciones bancarias"
        '
        'mnuProcesoEcom
        '
        Me.mnuProcesoEcom.Name = "mnuProcesoEcom"
        Me.mnuProcesoEcom.Text = "&Descuentos de haberes (ECOM)"
        '
        'mnuDevengamientos, mnuPagosCtaDigital
        '
        Me.mnuDevengamientos = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "mnuDevengamientos", .Text = "De&vengamientos"}
        Me.mnuPagosCtaDigital = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "mnuPagosCtaDigital", .Text = "Pagos &Cuenta Digital"}
        Me.mnuCobranzas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDevengamientos, Me.mnuPagosCtaDigital})
        'mnuConvenio
        '
        Me.mnuConvenio = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "mnuConvenio", .Text = "&Generar archivo para el banco"}
        Me.mnuCobranzas.DropDownItems.Add(Me.mnuConvenio)
        'mnuHerramientas
        '
        Me.mnuHerramientas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotificaciones, Me.mnuExportarDatosMovil})
        Me.mnuHerramientas.Name = "mnuHerramientas"
        Me.mnuHerramientas.Text = "&Herramientas"
        Me.mnuNotificaciones.Name = "mnuNotificaciones"
        Me.mnuNotificaciones.Text = "&Notificaciones"
        Me.mnuExportarDatosMovil.Name = "mnuExportarDatosMovil"
        Me.mnuExportarDatosMovil.Text = "&Exportar datos a la aplicacion movil"
        '
        'mnuProveedores
        '
        Me.mnuProveedores.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBuscarProveedores, Me.mnuVendedores, Me.mnuPagoComisiones})
        Me.mnuProveedores.Name = "mnuProveedores"
        Me.mnuProveedores.Text = "&Proveedores"
        Me.mnuBuscarProveedores.Name = "mnuBuscarProveedores"
        Me.mnuBuscarProveedores.Text = "&Proveedores"
        Me.mnuVendedores.Name = "mnuVendedores"
        Me.mnuVendedores.Text = "&Vendedores"
        Me.mnuPagoComisiones.Name = "mnuPagoComisiones"
        Me.mnuPagoComisiones.Text = "Pago de &comisiones"
        'mnuReportes: one entry per report of FrmReportes, added by FrmPrincipal
        '
        Me.mnuReportes.Name = "mnuReportes"
        Me.mnuReportes.Text = "R&eportes"
        '
        'mnuStock
        '
        Me.mnuStock.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGestionSucursal, Me.mnuReposicion, Me.mnuInventarioDeposito, Me.mnuImportarPreciosExcel})
        Me.mnuStock.Name = "mnuStock"
        Me.mnuStock.Text = "&Stock"
        Me.mnuGestionSucursal.Name = "mnuGestionSucursal"
        Me.mnuGestionSucursal.Text = "&Gestión de sucursal"
        Me.mnuReposicion.Name = "mnuReposicion"
        Me.mnuReposicion.Text = "&Reposición entre depósitos"
        Me.mnuInventarioDeposito.Name = "mnuInventarioDeposito"
        Me.mnuInventarioDeposito.Text = "&Inventario de depósito"
        Me.mnuImportarPreciosExcel.Name = "mnuImportarPreciosExcel"
        Me.mnuImportarPreciosExcel.Text = "I&mportar precios desde Excel"
        '
        'mnuSocios, mnuNuevoAsociado
        '
        Me.mnuNuevoAsociado = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "mnuNuevoAsociado", .Text = "&Nuevo asociado"}
        Me.mnuSocios = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "mnuSocios", .Text = "&Socios"}
        Me.mnuSocios.DropDownItems.Add(Me.mnuNuevoAsociado)
        Me.mnuGestionCliente = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "mnuGestionCliente", .Text = "&Gestión de cliente"}
        Me.mnuSocios.DropDownItems.Add(Me.mnuGestionCliente)
        Me.msMenu.Items.Add(Me.mnuSocios)
        '
        'ssEstado
        '
        Me.ssEstado.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblSesion})
        Me.ssEstado.Location = New System.Drawing.Point(0, 706)
        Me.ssEstado.Name = "ssEstado"
        Me.ssEstado.Size = New System.Drawing.Size(1024, 22)
        Me.ssEstado.TabIndex = 1
        '
        'lblSesion
        '
        Me.lblSesion.Name = "lblSesion"
        Me.lblSesion.Size = New System.Drawing.Size(0, 17)
        '
        'FrmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 728)
        Me.Controls.Add(Me.ssEstado)
        Me.Controls.Add(Me.msMenu)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.msMenu
        Me.Name = "FrmPrincipal"
        Me.Text = "Enterprise"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ssEstado.ResumeLayout(False)
        Me.ssEstado.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents msMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCobranzas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRendiciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProcesoEcom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDevengamientos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagosCtaDigital As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvenio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHerramientas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotificaciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportarDatosMovil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProveedores As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuscarProveedores As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVendedores As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPagoComisiones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGestionSucursal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReposicion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInventarioDeposito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportarPreciosExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSocios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNuevoAsociado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGestionCliente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents lblSesion As System.Windows.Forms.ToolStripStatusLabel
End Class
