Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' Busca un producto por su descripcion, marca o codigo de barras; al aceptar deja el producto
    ''' elegido en el Tag (Nothing si no se eligio ninguno).
    ''' </summary>
    Public Class DlgProducto
        Inherits Form

        Private ReadOnly Sesion As ClsVariablesSesion
        Friend WithEvents txtBuscar As New TextBox With {.Dock = DockStyle.Top}
        ''' <summary>
        ''' AutoGenerateColumns is off, so only the id, descripcion and cod_bar columns of producto
        ''' are shown.
        ''' </summary>
        Friend WithEvents dgvProductos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
                                                                 .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False}
        Friend WithEvents btnAceptar As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
        Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
            Text = "Buscar producto"
            ClientSize = New Size(520, 400)
            StartPosition = FormStartPosition.CenterParent
            ' Each column uses the property name as its binding, header and Name.
            For Each col In {"id", "descripcion", "cod_bar"}
                dgvProductos.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = col, .HeaderText = col, .Name = col, .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells})
            Next
            Dim botones As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
            botones.Controls.AddRange({btnAceptar, btnCancelar})
            ' The grid is added first because WinForms docks the controls in reverse order of the
            ' collection, so the Fill grid takes what is left after the top box and bottom panel.
            Controls.AddRange({dgvProductos, txtBuscar, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            ' The first search runs with empty text, and LIKE '%%' matches every product that is
            ' not marked baja.
            Buscar()
        End Sub

        Private Sub Buscar() Handles txtBuscar.TextChanged
            dgvProductos.DataSource = ClsDatos.Lista(Of producto)("SELECT p.* FROM producto p LEFT JOIN marca m ON m.id = p.marca_id" &
                                                                 " WHERE NOT IFNULL(p.baja, 0) AND CONCAT_WS(' ', p.descripcion, m.descripcion, p.cod_bar) LIKE CONCAT('%', @p0, '%') ORDER BY p.descripcion",
                                                                 Sesion.getConn, txtBuscar.Text)
        End Sub

        Private Sub DlgProducto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Unlike DlgDeposito, Tag is reset to Nothing when the dialog is cancelled or no row
            ' is current.
            Tag = If(DialogResult = DialogResult.OK AndAlso dgvProductos.CurrentRow IsNot Nothing, dgvProductos.CurrentRow.DataBoundItem, Nothing)
        End Sub

    End Class

End Namespace
