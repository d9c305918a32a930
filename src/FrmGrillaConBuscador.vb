''' <summary>
''' Shows a list in a grid with a search box above it that keeps the rows holding its text;
''' with seleccionMultiple, several rows can be picked. Accepted, Tag holds what was picked: each
''' row's Objeto, where the rows have one (what the row stands for), else the row itself; one
''' alone, or a list with seleccionMultiple.
''' </summary>
Public Class FrmGrillaConBuscador
    Inherits Form

    Friend WithEvents txtBuscar As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents dgvLista As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                                        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Dock = DockStyle.Right}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Private ReadOnly lista As IList
    Private ReadOnly seleccionMultiple As Boolean

    Public Sub New(lista As IList, titulo As String, permiteVacio As Boolean, seleccionMultiple As Boolean)
        Me.lista = lista
        Me.seleccionMultiple = seleccionMultiple
        Text = titulo
        Size = New Size(560, 380)
        StartPosition = FormStartPosition.CenterParent
        dgvLista.MultiSelect = seleccionMultiple
        Dim botones As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        botones.Controls.AddRange({btnAceptar, btnCancelar})
        Controls.AddRange({dgvLista, txtBuscar, botones})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
        btnAceptar.Enabled = permiteVacio OrElse lista.Count > 0
        Filtrar()
    End Sub

    Private Sub Filtrar() Handles txtBuscar.TextChanged
        Dim texto = txtBuscar.Text.Trim.ToUpper
        dgvLista.DataSource = lista.Cast(Of Object).Where(Function(o) texto = "" OrElse o.GetType.GetProperties.Any(Function(p) p.Name <> "Objeto" AndAlso p.GetIndexParameters.Length = 0 AndAlso
                                                              Convert.ToString(p.GetValue(o)).ToUpper.Contains(texto))).ToList
    End Sub

    Private Sub dgvLista_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvLista.DataBindingComplete
        If dgvLista.Columns.Contains("Objeto") Then dgvLista.Columns("Objeto").Visible = False
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click, dgvLista.CellDoubleClick
        Dim elegidos = dgvLista.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(r) r.Index).Select(Function(r) r.DataBoundItem).
                       Select(Function(o) If(o.GetType.GetProperty("Objeto") Is Nothing, o, o.GetType.GetProperty("Objeto").GetValue(o))).ToList
        If elegidos.Count = 0 Then Return
        Tag = If(seleccionMultiple, CObj(elegidos), elegidos.First)
        DialogResult = DialogResult.OK
    End Sub

End Class
