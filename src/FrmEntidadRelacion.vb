Imports modEntities

''' <summary>
''' Chooses one of the people related to an entity (a spouse, a guarantor...): accepted, the
''' related entity chosen is in Tag.
''' </summary>
Public Class FrmEntidadRelacion
    Inherits Form

    ''' <summary>
    ''' The grid is read-only with single full-row selection, so CurrentRow names the one relation
    ''' chosen.
    ''' </summary>
    Friend WithEvents dgvRelaciones As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False,
                                                             .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Dock = DockStyle.Right}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New(ent As entidad, relaciones As List(Of relacion))
        Text = "Relacionados de " & ent.AyN
        Size = New Size(480, 300)
        StartPosition = FormStartPosition.CenterParent
        Dim botones As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        botones.Controls.AddRange({btnAceptar, btnCancelar})
        Controls.AddRange({dgvRelaciones, botones})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        ' Each row shows the relation and the destination's name and document. It also carries the
        ' destination entity itself in an Objeto column that is hidden after binding.
        dgvRelaciones.DataSource = relaciones.Select(Function(r) New With {.Relacion = r.relacion, .Nombre = r.Entidad_destino.AyN, .Documento = r.Entidad_destino.cuitOdni, .Objeto = r.Entidad_destino}).ToList
    End Sub

    Private Sub dgvRelaciones_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvRelaciones.DataBindingComplete
        ' The Contains check avoids an error from the Columns indexer if the column was not
        ' generated.
        If dgvRelaciones.Columns.Contains("Objeto") Then dgvRelaciones.Columns("Objeto").Visible = False
    End Sub

    ''' <summary>
    ''' Double-clicking a cell accepts just like the button.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click, dgvRelaciones.CellDoubleClick
        ' With no current row, as with an empty list, the dialog stays open.
        If dgvRelaciones.CurrentRow Is Nothing Then Return
        ' DataBoundItem is an anonymous type, so Objeto is read by late binding, and the entity
        ' goes to Tag for the caller.
        Tag = dgvRelaciones.CurrentRow.DataBoundItem.Objeto
        DialogResult = DialogResult.OK
    End Sub

End Class
