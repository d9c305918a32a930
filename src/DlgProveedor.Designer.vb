Imports modEstilos
Imports modEntidad


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DlgProveedor
    Inherits modEntidad.DlgProveedor

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgProveedor))
        Me.btnGestionProveedor = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemitoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemitoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProvedoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuspendLayout()
        '
        'btnGestionProveedor
        '
        Me.btnGestionProveedor.Name = "btnGestionProveedor"
        Me.btnGestionProveedor.Size = New System.Drawing.Size(171, 22)
        Me.btnGestionProveedor.Text = "Gestión Proveedor"
        '
        'RemitoToolStripMenuItem
        '
        Me.RemitoToolStripMenuItem.Name = "RemitoToolStripMenuItem"
        Me.RemitoToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RemitoToolStripMenuItem.Text = "Remito"
        '
        'RemitoToolStripMenuItem1
        '
        Me.RemitoToolStripMenuItem1.Name = "RemitoToolStripMenuItem1"
        Me.RemitoToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.RemitoToolStripMenuItem1.Text = "remito"
        '
        'ProvedoresToolStripMenuItem
        '
        Me.ProvedoresToolStripMenuItem.Name = "ProvedoresToolStripMenuItem"
        Me.ProvedoresToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ProvedoresToolStripMenuItem.Text = "Provedores"
        '
        'DlgProveedor
        '
        Me.ClientSize = New System.Drawing.Size(794, 315)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DlgProveedor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGestionProveedor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemitoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemitoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents ProvedoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
