<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGestionProveedor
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
        Me.tabProveedor = New System.Windows.Forms.TabControl()
        Me.tlpEstadoCuenta = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCtaCte = New System.Windows.Forms.Label()
        Me.lblAnticipo = New System.Windows.Forms.Label()
        Me.tlpEstadoCuenta.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabProveedor
        '
        Me.tabProveedor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabProveedor.Location = New System.Drawing.Point(0, 29)
        Me.tabProveedor.Name = "tabProveedor"
        Me.tabProveedor.SelectedIndex = 0
        Me.tabProveedor.Size = New System.Drawing.Size(1000, 526)
        Me.tabProveedor.TabIndex = 0
        '
        'tlpEstadoCuenta
        '
        Me.tlpEstadoCuenta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpEstadoCuenta.ColumnCount = 2
        Me.tlpEstadoCuenta.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEstadoCuenta.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEstadoCuenta.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpEstadoCuenta.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpEstadoCuenta.Controls.Add(Me.lblCtaCte, 1, 0)
        Me.tlpEstadoCuenta.Controls.Add(Me.lblAnticipo, 0, 0)
        Me.tlpEstadoCuenta.Location = New System.Drawing.Point(685, 12)
        Me.tlpEstadoCuenta.Name = "tlpEstadoCuenta"
        Me.tlpEstadoCuenta.RowCount = 1
        Me.tlpEstadoCuenta.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpEstadoCuenta.Size = New System.Drawing.Size(296, 36)
        Me.tlpEstadoCuenta.TabIndex = 64
        '
        'lblCtaCte
        '
        Me.lblCtaCte.AutoSize = True
        Me.lblCtaCte.BackColor = System.Drawing.Color.White
        Me.lblCtaCte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCtaCte.Location = New System.Drawing.Point(151, 0)
        Me.lblCtaCte.Name = "lblCtaCte"
        Me.lblCtaCte.Size = New System.Drawing.Size(142, 25)
        Me.lblCtaCte.TabIndex = 0
        Me.lblCtaCte.Text = "Label2"
        Me.lblCtaCte.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAnticipo
        '
        Me.lblAnticipo.AutoSize = True
        Me.lblAnticipo.BackColor = System.Drawing.Color.White
        Me.lblAnticipo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAnticipo.Location = New System.Drawing.Point(3, 0)
        Me.lblAnticipo.Name = "lblAnticipo"
        Me.lblAnticipo.Size = New System.Drawing.Size(142, 25)
        Me.lblAnticipo.TabIndex = 0
        Me.lblAnticipo.Text = "Label2"
        Me.lblAnticipo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmGestionProveedor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 561)
        Me.Controls.Add(Me.tlpEstadoCuenta)
        Me.Controls.Add(Me.tabProveedor)
        Me.Name = "FrmGestionProveedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestión Proveedor"
        Me.tlpEstadoCuenta.ResumeLayout(False)
        Me.tlpEstadoCuenta.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabProveedor As TabControl
    Friend WithEvents tlpEstadoCuenta As TableLayoutPanel
    Friend WithEvents lblCtaCte As Label
    Friend WithEvents lblAnticipo As Label
End Class
