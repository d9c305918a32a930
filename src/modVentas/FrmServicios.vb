Imports modEntities

Namespace Global.modVentas

    ''' <summary>Busca un servicio para facturar; al aceptar, el servicio queda en Tag.</summary>
    Public Class FrmServicios
        Inherits Form

        Friend WithEvents txtFiltro As New TextBox With {.Width = 260}
        ''' <summary>
        ''' Columns are added by hand and bound through DataPropertyName, because
        ''' AutoGenerateColumns is off.
        ''' </summary>
        Friend WithEvents dgvServicios As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
                                                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False,
                                                                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        ''' <summary>
        ''' Nothing or empty shows services of every type, since Buscar passes Nothing on as "".
        ''' </summary>
        Private ReadOnly tipo As String

        ''' <summary>Los servicios cuyo nombre tiene el filtro, del tipo dado (todos si es vacío); el IVA se ve en las ventas conciliadas.</summary>
        Public Sub New(sesion As ClsVariablesSesion, filtro As String, conciliado As Boolean, tipo As String, detalle As String)
            Me.tipo = tipo
            Text = "Servicios"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(560, 400)
            dgvServicios.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Servicio", .DataPropertyName = "descripcion", .FillWeight = 55})
            dgvServicios.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Tipo", .DataPropertyName = "tipo", .FillWeight = 20})
            dgvServicios.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Importe", .DataPropertyName = "importe", .FillWeight = 15, .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "C2"}})
            dgvServicios.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "IVA", .DataPropertyName = "iva", .FillWeight = 10, .Visible = conciliado})
            Dim barra As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            barra.Controls.AddRange({New Label With {.Text = "Buscar:", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, txtFiltro})
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            ' With right-to-left flow the first control added, Cancelar, sits at the right edge
            ' and Aceptar to its left.
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({dgvServicios, barra, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            ' A non-empty filter raises TextChanged, which already runs Buscar; the explicit call
            ' below is what loads the grid when the filter is empty.
            txtFiltro.Text = filtro
            Buscar()
        End Sub

        Private Sub Buscar()
            ' The trimmed text is matched anywhere in descripcion via CONCAT('%', @p0, '%'), and
            ' the type test is skipped when @p1 is empty; both go in as parameters, not joined
            ' into the SQL.
            dgvServicios.DataSource = ClsDatos.Lista(Of servicio)("SELECT * FROM servicio WHERE descripcion LIKE CONCAT('%', @p0, '%') AND (@p1 = '' OR tipo = @p1) ORDER BY descripcion",
                                                                ClsVariablesSesion.Instancia.getConn, txtFiltro.Text.Trim, If(tipo, ""))
        End Sub

        ''' <summary>
        ''' Each keystroke runs the query again against the database.
        ''' </summary>
        Private Sub txtFiltro_TextChanged(sender As Object, e As EventArgs) Handles txtFiltro.TextChanged
            Buscar()
        End Sub

        ''' <summary>
        ''' Aceptar, Enter through AcceptButton and a double-click on a cell all choose the current
        ''' row.
        ''' </summary>
        Private Sub Elegir(sender As Object, e As EventArgs) Handles btnAceptar.Click, dgvServicios.CellDoubleClick
            ' CurrentRow is Nothing when the filter matches no service, so nothing is chosen and
            ' the form stays open.
            If dgvServicios.CurrentRow Is Nothing Then Exit Sub
            ' Tag gets the row's bound servicio object itself, for the caller to read after OK.
            Tag = dgvServicios.CurrentRow.DataBoundItem
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
