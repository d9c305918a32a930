Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' A client's delivery orders, as a page of the client hub: each order (number, invoice, date,
    ''' state) and, below, the lines of the one chosen (what, how many, from which depot, how).
    ''' </summary>
    Public Class FrmAdmOrdenesEntega
        Inherits Form

        Friend WithEvents dgvOrdenes As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False,
                                                              .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents dgvLineas As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                                             .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        Private ReadOnly sesion As ClsVariablesSesion
        Private ReadOnly cliente As cliente

        ''' <summary>The page the hub shows (made by Iniciar).</summary>
        Public ReadOnly Property Pestaña As New TabPage With {.Name = "tbpOrdenEntrega", .Text = "Órdenes de Entrega"}

        Public Sub New(sesion As ClsVariablesSesion, cliente As cliente)
            Me.sesion = sesion
            Me.cliente = cliente
            Text = "Órdenes de Entrega"
        End Sub

        ''' <summary>Lays the grids on the page and reads the orders.</summary>
        Public Sub Iniciar()
            For Each c In {("Número", "nro_orden"), ("Factura", "nro_factura"), ("Fecha", "fechahora"), ("Entrega", "fecha_entrega"), ("Tipo", "tipo"), ("Estado", "estado")}
                dgvOrdenes.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2})
            Next
            For Each c In {("Cantidad", "cantidad"), ("Código", "cod_bar"), ("Descripción", "descripcion"), ("Entrega", "tipo_entrega"), ("Fecha", "fecha_entrega")}
                dgvLineas.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2})
            Next
            Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
            split.Panel1.Controls.Add(dgvOrdenes)
            split.Panel2.Controls.Add(dgvLineas)
            Pestaña.Controls.Add(split)
            RefrescarOrdenesEntrega()
        End Sub

        ''' <summary>Reads the client's delivery orders again, the latest first.</summary>
        Public Sub RefrescarOrdenesEntrega()
            dgvOrdenes.DataSource = ClsDatos.Lista(Of orden_entrega)("SELECT * FROM orden_entrega WHERE entidad_id = @p0 ORDER BY fechahora DESC, id DESC", sesion.getConn, cliente.id)
        End Sub

        Private Sub dgvOrdenes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvOrdenes.SelectionChanged
            dgvLineas.DataSource = If(dgvOrdenes.CurrentRow Is Nothing, Nothing, CType(dgvOrdenes.CurrentRow.DataBoundItem, orden_entrega).lstOrdenEntregaLinea)
        End Sub

    End Class

End Namespace
