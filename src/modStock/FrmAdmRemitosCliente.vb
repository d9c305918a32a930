Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' The remitos sent to a client, as a page of the client hub: each remito (number, date, from
    ''' where, delivered, annulled) and, below, the lines of the one chosen.
    ''' </summary>
    Public Class FrmAdmRemitosCliente
        Inherits Form

        Friend WithEvents dgvRemitos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False,
                                                              .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents dgvLineas As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                                             .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        Private ReadOnly sesion As ClsVariablesSesion
        Private ReadOnly cliente As cliente

        ''' <summary>The page the hub shows (made by Iniciar).</summary>
        Public ReadOnly Property Pestaña As New TabPage With {.Name = "tbpRemitos", .Text = "Remitos"}

        Public Sub New(sesion As ClsVariablesSesion, cliente As cliente)
            Me.sesion = sesion
            Me.cliente = cliente
            Text = "Remitos del cliente"
        End Sub

        ''' <summary>Lays the grids on the page and reads the remitos.</summary>
        Public Sub Iniciar()
            For Each c In {("Número", "num_remito"), ("Fecha", "fechahora"), ("Origen", "v_Origen"), ("Entregado", "v_entregado"), ("Anulado", "anulado"), ("Observaciones", "observaciones")}
                dgvRemitos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2})
            Next
            For Each c In {("Cantidad", "cantidad"), ("Descripción", "descripcion")}
                dgvLineas.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2})
            Next
            Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
            split.Panel1.Controls.Add(dgvRemitos)
            split.Panel2.Controls.Add(dgvLineas)
            Pestaña.Controls.Add(split)
            RefrescarRemitos()
        End Sub

        ''' <summary>Reads the client's remitos again, the latest first.</summary>
        Public Sub RefrescarRemitos()
            dgvRemitos.DataSource = ClsDatos.Lista(Of remito)("SELECT * FROM remito WHERE entidad_destino_id = @p0 ORDER BY fechahora DESC, id DESC", sesion.getConn, cliente.id)
        End Sub

        Private Sub dgvRemitos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRemitos.SelectionChanged
            dgvLineas.DataSource = If(dgvRemitos.CurrentRow Is Nothing, Nothing, CType(dgvRemitos.CurrentRow.DataBoundItem, remito).lst_RemitoLinea)
        End Sub

    End Class

End Namespace
