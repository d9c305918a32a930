Imports modEntities

Namespace Global.modStock

    ''' <summary>Busca un producto por descripcion o codigo de barras; al aceptar lo deja en Tag.</summary>
    Public Class DlgProducto
        Inherits Form

        Friend WithEvents pnlBuscar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        Friend WithEvents txtBuscar As New TextBox With {.Width = 300}
        Friend WithEvents btnBuscar As New Button With {.Text = "Buscar"}
        Friend WithEvents dgvProductos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False,
                                                                  .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                                                                  .AutoGenerateColumns = False}
        Friend WithEvents pnlBotones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK}

        Private ReadOnly sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.sesion = sesion
            Text = "Seleccione el producto"
            Size = New Size(560, 400)
            StartPosition = FormStartPosition.CenterScreen
            dgvProductos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Código", .DataPropertyName = "cod_bar"})
            dgvProductos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Descripción", .DataPropertyName = "DescMarc", .FillWeight = 250})
            pnlBuscar.Controls.AddRange({txtBuscar, btnBuscar})
            pnlBotones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.Add(dgvProductos)
            Controls.Add(pnlBuscar)
            Controls.Add(pnlBotones)
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            Buscar()
        End Sub

        ''' <summary>Los productos vigentes cuya descripcion contiene el texto o cuyo codigo de barras es el texto.</summary>
        Private Sub Buscar()
            Dim texto = txtBuscar.Text.Trim
            Dim lst = producto.FillListByFilter(sesion.getConn, texto, "", "", 0, "", Nothing, "", 0, 0, False, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0)
            If texto <> "" Then lst.AddRange(producto.FillListByFilter(sesion.getConn, "", texto, "", 0, "", Nothing, "", 0, 0, False, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0).
                                             FindAll(Function(p) Not lst.Exists(Function(x) x.id = p.id)))
            dgvProductos.DataSource = lst
        End Sub

        Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
            Buscar()
        End Sub

        Private Sub dgvProductos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProductos.CellDoubleClick
            If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
        End Sub

        Private Sub DlgProducto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            If DialogResult = DialogResult.OK Then Tag = dgvProductos.CurrentRow?.DataBoundItem
        End Sub

    End Class

End Namespace
