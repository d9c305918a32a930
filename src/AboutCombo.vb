Imports modEntities

''' <summary>Muestra los productos que forman un combo.</summary>
Public Class AboutCombo
    Inherits Form

    Friend dgvLineas As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
                                              .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .RowHeadersVisible = False}

    Public Sub New(sesion As ClsVariablesSesion, cmb As combo)
        ' The title falls back to the linked product's description, looked up by producto_id, only
        ' when the combo's own description is empty.
        Text = "Combo: " & If(cmb.descripcion <> "", cmb.descripcion, ClsDatos.PorId(Of producto)("producto", cmb.producto_id).descripcion)
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 300)
        ' With AutoGenerateColumns off, only these two columns appear, and FillWeight 80 and 20
        ' split the grid's width four to one.
        dgvLineas.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Producto", .DataPropertyName = "vProducto", .FillWeight = 80})
        dgvLineas.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Cantidad", .DataPropertyName = "cantidad", .FillWeight = 20})
        Controls.Add(dgvLineas)
        ' Binding comes after the columns exist, so each line's vProducto and cantidad properties
        ' fill them.
        dgvLineas.DataSource = cmb.lst_ComboLinea
    End Sub

End Class
