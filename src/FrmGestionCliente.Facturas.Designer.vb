Imports Telerik
Imports Telerik.ReportViewer.WinForms
Imports Telerik.Reporting
Imports Telerik.ReportViewer

Partial Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnModifLegajo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvFacturaLineas As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPrefacturaLineas As System.Windows.Forms.DataGridView
    Friend WithEvents btnAnularFactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNotaCredito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblSumaCuotas As System.Windows.Forms.Label
    Friend WithEvents btnModificarTarjeta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsFactura As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPrefactura As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsdFactura As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnAgregarFactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAgregarPrefactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNotaDebitoConcepto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNotaCreditoConcepto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAgregarFacturaPrueba As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReasiento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEliminarFactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnModificarConvenio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNuevoReciboPrueba As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImprimirRemito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNotaDebitoConceptoPrueba As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNotaCreditoConceptoPrueba As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificarFechaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents rvCuenta As Telerik.ReportViewer.WinForms.ReportViewer
    Friend WithEvents btnImprimirChequera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tablaSaldos2 As TableLayoutPanel
    Friend WithEvents lblCtaCteValor As Label
    Friend WithEvents lblSeniaValor As Label
    Friend WithEvents lblCredFavorValor As Label
    Friend WithEvents lblCtaCte As Label
    Friend WithEvents lblSenia As Label
    Friend WithEvents lblCredFav As Label
    Friend WithEvents btnModificarFormaPago As ToolStripMenuItem
    Friend WithEvents btnEliminarRecibo As ToolStripMenuItem
    Friend WithEvents btnModificarConvenioPorLote As ToolStripMenuItem
    Friend WithEvents btnImprimirRemitoSinValor As ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As DataGridViewTextBoxColumn
    Friend WithEvents colCobrador As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As DataGridViewTextBoxColumn
    Friend WithEvents anulado As DataGridViewCheckBoxColumn
    Friend WithEvents tstpModificarCuotas As ToolStrip
    Friend WithEvents toolModificarCuotas As ToolStripDropDownButton
    Friend WithEvents btnModificarCuotasConciliadas As ToolStripMenuItem
End Class
