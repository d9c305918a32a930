Imports modEntities

Namespace Global.modStock

    ''' <summary>Picks a product: searched by description or code; the one chosen comes back in Tag.</summary>
    Public Class DlgProducto
        Inherits Form

        Public ReadOnly txtBuscar As New TextBox With {.Dock = DockStyle.Fill}
        Public ReadOnly btnBuscar As New Button With {.Text = "Buscar", .Dock = DockStyle.Right}
        Public ReadOnly dgvProductos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
                                                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
        Public ReadOnly btnAceptar As New Button With {.Text = "Aceptar", .Dock = DockStyle.Right}
        Public ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        Public Sub New(sesion As ClsVariablesSesion)
            Name = "DlgProducto"
            Text = "Productos"
            Size = New Size(640, 420)
            StartPosition = FormStartPosition.CenterParent
            dgvProductos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "cod_bar", .Width = 120})
            dgvProductos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Descripción", .DataPropertyName = "descripcion", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            Dim arriba As New Panel With {.Dock = DockStyle.Top, .Height = 26}
            arriba.Controls.Add(txtBuscar)
            arriba.Controls.Add(btnBuscar)
            Dim pie As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            pie.Controls.Add(btnAceptar)
            pie.Controls.Add(btnCancelar)
            Controls.Add(dgvProductos)
            Controls.Add(pie)
            Controls.Add(arriba)
            AcceptButton = btnBuscar
            CancelButton = btnCancelar
            AddHandler btnBuscar.Click, AddressOf Buscar
            AddHandler btnAceptar.Click, AddressOf Aceptar
            AddHandler dgvProductos.CellDoubleClick, AddressOf Aceptar
        End Sub

        ''' <summary>The products whose description has the text, or whose code is the text.</summary>
        Private Sub Buscar(sender As Object, e As EventArgs)
            Dim texto = txtBuscar.Text.Trim
            Dim lst = producto.FillListByFilter(ClsVariablesSesion.Instancia.getConn, texto, "")
            lst.AddRange(producto.FillListByFilter(ClsVariablesSesion.Instancia.getConn, "", texto).Where(Function(p) Not lst.Exists(Function(x) x.id = p.id)))
            dgvProductos.DataSource = lst
        End Sub

        Private Sub Aceptar(sender As Object, e As EventArgs)
            If dgvProductos.CurrentRow Is Nothing Then Exit Sub
            Tag = dgvProductos.CurrentRow.DataBoundItem
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
