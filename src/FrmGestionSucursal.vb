' Declares the designer-managed controls of this partial form (a tab control, a tool strip, a
' drop-down button and a menu item) plus a field holding another form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmGestionSucursal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tabGestion As TabControl
    Friend WithEvents tsAcciones As ToolStrip
    Friend WithEvents tsMenu As ToolStripDropDownButton
    Friend WithEvents btnConfigurarImpresora As ToolStripMenuItem

    ''' <summary>
    ''' Dim at class level makes this field private, and without WithEvents its events cannot be
    ''' bound through Handles clauses.
    ''' </summary>
    Dim frmOrdenesDeCompra As modCompras.FrmAutorizarOrdenesCompraNuevo

End Class
