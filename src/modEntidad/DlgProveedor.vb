Imports modEntities

Namespace Global.modEntidad

    ''' <summary>
    ''' La busqueda de proveedores: por nombre (txtFiltro) y legajo, en la grilla; Cls.Proveedor es
    ''' el de la fila elegida. Las pantallas que la heredan agregan lo que se hace con el.
    ''' </summary>
    Public Class DlgProveedor
        Inherits Form

        ''' <summary>
        ''' Holds the search result (lstProveedor) and the proveedor of the current row (Proveedor),
        ''' which derived screens read.
        ''' </summary>
        Friend Cls As New ClsEntidades

        Friend WithEvents pnlFiltro As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30, .Padding = New Padding(3)}
        Friend WithEvents lblProveedor As New Label With {.Text = "Proveedor", .AutoSize = True, .Margin = New Padding(3, 7, 3, 0)}
        Friend WithEvents txtFiltro As New TextBox With {.Width = 220}
        Friend WithEvents lblLegajo As New Label With {.Text = "Legajo", .AutoSize = True, .Margin = New Padding(3, 7, 3, 0)}
        Friend WithEvents txtLegajo As New TextBox With {.Width = 90}
        Friend WithEvents tsBuscar As New ToolStrip With {.Dock = DockStyle.None, .GripStyle = ToolStripGripStyle.Hidden}
        Friend WithEvents tsbBuscar As New ToolStripButton("Buscar", Global.base.My.Resources.buscar)
        ''' <summary>
        ''' Fill mode spreads the grid width over its three columns.
        ''' </summary>
        Friend WithEvents dgvProveedores As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                     .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                                     .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents cmsProveedor As New ContextMenuStrip
        ''' <summary>
        ''' Typed as proveedor so the grid can bind before any search. Its CurrentChanged event
        ''' keeps Cls.Proveedor in step with the selected row.
        ''' </summary>
        Friend WithEvents bgsProveedor As New BindingSource(GetType(proveedor), "")

        Public Sub New()
            Text = "Proveedores"
            ' Each pair is the proveedor property, also used as the column Name, and the header
            ' text.
            For Each col In {New String() {"v_ProveedorAyN", "Proveedor"}, New String() {"legajo", "Legajo"}, New String() {"codigo", "Código"}}
                dgvProveedores.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = col(0), .Name = col(0), .HeaderText = col(1)})
            Next
            dgvProveedores.DataSource = bgsProveedor
            dgvProveedores.ContextMenuStrip = cmsProveedor
            tsBuscar.Items.Add(tsbBuscar)
            pnlFiltro.Controls.AddRange({lblProveedor, txtFiltro, lblLegajo, txtLegajo, tsBuscar})
            ' The grid is added before the filter panel so it fills the space the top panel
            ' leaves.
            Controls.AddRange({dgvProveedores, pnlFiltro})
            ActiveControl = txtFiltro
        End Sub

        ''' <summary>Busca por lo escrito y muestra los proveedores encontrados; avisa si no hay.</summary>
        Public Overridable Sub tsbBuscar_Click(sender As Object, e As EventArgs) Handles tsbBuscar.Click
            ' Both filters are trimmed. BuscarProveedores fills Cls.lstProveedor, which the next
            ' line reads.
            Cls.BuscarProveedores(txtFiltro.Text.Trim, txtLegajo.Text.Trim)
            ' Each search binds a new list, replacing the earlier results.
            bgsProveedor.DataSource = New SortList(Of proveedor)(Cls.lstProveedor)
            If bgsProveedor.List.Count > 0 Then
                dgvProveedores.Focus()
            Else
                ' On no results the name text is selected, so typing again replaces it.
                MessageBox.Show("No se encontraron resultados.", "Sin Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtFiltro.SelectAll()
            End If
        End Sub

        ''' <summary>
        ''' One handler serves both filter boxes, so Enter in either one searches.
        ''' </summary>
        Private Sub txtFiltro_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFiltro.KeyDown, txtLegajo.KeyDown
            If e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress keeps the text box from also processing the Enter.
                e.SuppressKeyPress = True
                ' PerformClick goes through tsbBuscar_Click, so an override in a derived screen
                ' runs here too.
                tsbBuscar.PerformClick()
            End If
        End Sub

        Private Sub bgsProveedor_CurrentChanged(sender As Object, e As EventArgs) Handles bgsProveedor.CurrentChanged
            ' TryCast yields Nothing when there is no current row, as after an empty search.
            ' Cls.Proveedor is then Nothing.
            Cls.Proveedor = TryCast(bgsProveedor.Current, proveedor)
        End Sub

    End Class

End Namespace
