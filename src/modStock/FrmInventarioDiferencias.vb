Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' Las diferencias explicadas de un producto de un control de inventario: cuantas unidades y
    ''' por que; al aceptar deja en Tag el producto con ellas.
    ''' </summary>
    Public Class FrmInventarioDiferencias
        Inherits Form

        ''' <summary>
        ''' The heading shows the product and its system and physical counts, so the user can check
        ''' the differences against them.
        ''' </summary>
        Friend WithEvents lblProducto As New Label With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(6)}
        ''' <summary>
        ''' This grid still lets the user add rows, so its blank new row is left out on closing.
        ''' </summary>
        Friend WithEvents dgvDiferencias As New DataGridView With {.Dock = DockStyle.Fill, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents pnlBotones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK}
        ''' <summary>
        ''' A Decimal value type makes the grid parse typed quantities to Decimal, so closing can
        ''' read them with CDec.
        ''' </summary>
        Friend ReadOnly colCantidad As New DataGridViewTextBoxColumn With {.HeaderText = "Cantidad", .ValueType = GetType(Decimal), .FillWeight = 30}
        Friend ReadOnly colMotivo As New DataGridViewTextBoxColumn With {.HeaderText = "Motivo"}

        Private ReadOnly producto As inventario_deposito_producto

        Public Sub New(producto As inventario_deposito_producto)
            Me.producto = producto
            Text = "Diferencias de inventario"
            Size = New Size(480, 320)
            StartPosition = FormStartPosition.CenterScreen
            lblProducto.Text = producto.v_Producto & vbCrLf & "Sistema: " & producto.sistema & "   Físico: " & producto.fisico
            dgvDiferencias.Columns.AddRange({colCantidad, colMotivo})
            ' The differences already on the product are preloaded, one row each, so accepting
            ' without edits keeps them.
            For Each d In producto.lst_InventarioDiferencia
                dgvDiferencias.Rows.Add(d.cantidad, d.motivo)
            Next
            pnlBotones.Controls.AddRange({btnCancelar, btnAceptar})
            ' A control added later docks first, so the Top label and Bottom buttons take their
            ' space and the Fill grid gets what remains.
            Controls.Add(dgvDiferencias)
            Controls.Add(lblProducto)
            Controls.Add(pnlBotones)
            CancelButton = btnCancelar
        End Sub

        ''' <summary>Con aceptar, las filas con cantidad o motivo pasan a ser las diferencias del producto.</summary>
        Private Sub FrmInventarioDiferencias_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Only OK writes back; on Cancel, Esc or the close box the product's list is untouched
            ' and Tag stays unset.
            If DialogResult <> DialogResult.OK Then Return
            ' Commits the cell still in edit, so a quantity typed just before Aceptar is counted.
            dgvDiferencias.EndEdit()
            ' The list is replaced, not merged, and a row is dropped only if both cells are empty;
            ' e.g. (5, "rotura"), (empty, "faltante") and a blank row give two differences: 5
            ' "rotura" and 0 "faltante".
            producto.lst_InventarioDiferencia = dgvDiferencias.Rows.Cast(Of DataGridViewRow).Where(Function(f) Not f.IsNewRow AndAlso (f.Cells(0).Value IsNot Nothing OrElse f.Cells(1).Value IsNot Nothing)).
                Select(Function(f) New inventario_diferencia With {.cantidad = CDec(If(f.Cells(0).Value, 0D)), .motivo = CStr(If(f.Cells(1).Value, ""))}).ToList
            Tag = producto
        End Sub

    End Class

End Namespace
