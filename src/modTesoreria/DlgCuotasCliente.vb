Imports modEntities

Namespace Global.modTesoreria

    ''' <summary>
    ''' Elige cuotas adeudadas de un cliente (las de la lista de excluidas no se ofrecen); al
    ''' aceptar, las elegidas quedan en Tag como List(Of libro_diario).
    ''' </summary>
    Public Class DlgCuotasCliente
        Inherits Form

        ''' <summary>
        ''' The grid itself is left editable so the tick column can be changed; each text column is
        ''' made read-only on its own when it is added below.
        ''' </summary>
        Friend dgvCuotas As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AutoGenerateColumns = False, .RowHeadersVisible = False,
                                                  .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        ''' <summary>
        ''' This column has no DataPropertyName, so a tick lives only in the grid cell and never on
        ''' the libro_diario item; btnAceptar_Click reads the ticks back from the cells.
        ''' </summary>
        Friend colElegir As New DataGridViewCheckBoxColumn With {.HeaderText = "", .FillWeight = 8}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Private ReadOnly cuotas As List(Of libro_diario)
        ''' <summary>
        ''' When False, dgvCuotas_CellContentClick keeps at most one row ticked.
        ''' </summary>
        Private ReadOnly multiple As Boolean

        ''' <summary>
        ''' Las cuotas con saldo del cliente, conciliadas o no según conciliado; con soloVencidas,
        ''' las vencidas a hoy; multiple permite elegir varias.
        ''' </summary>
        Public Sub New(sesion As ClsVariablesSesion, cli As cliente, excluidas As List(Of libro_diario), multiple As Boolean, soloVencidas As Boolean, conIntereses As Boolean, conciliado As Boolean)
            Me.multiple = multiple
            Text = "Cuotas de " & cli.AyN
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(620, 380)
            dgvCuotas.Columns.Add(colElegir)
            For Each c In {("Comprobante", "comprobante", 30), ("Cuota", "cuota_cuotas", 12), ("Vencimiento", "vencimiento", 20), ("Saldo", "saldo", 20)}
                dgvCuotas.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2, .FillWeight = c.Item3, .ReadOnly = True})
            Next
            ' The indices count the tick column first: 0 is colElegir, 1 Comprobante, 2 Cuota, 3
            ' Vencimiento, 4 Saldo. Reordering the tuple list above moves these formats onto other
            ' columns.
            dgvCuotas.Columns(3).DefaultCellStyle.Format = "d"
            dgvCuotas.Columns(4).DefaultCellStyle.Format = "C2"
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({dgvCuotas, botones})
            CancelButton = btnCancelar
            ' Without soloVencidas no date limit is passed; with it, today's date from
            ' ClsMain.FechaHoy is passed.
            Dim hasta As Date? = If(soloVencidas, ClsMain.FechaHoy, CType(Nothing, Date?))
            ' An instalment is left out when its conciliado differs from the one asked for, or
            ' when an excluded entry matches it on cuenta_id, comprobante and cuota together. For
            ' example, an excluded cuota 2 of a voucher still lets cuota 3 of that voucher
            ' through.
            cuotas = libro_diario.FillListByCuotasCliente(sesion.getConn, cli.id, hasta, True, "", Nothing).
                FindAll(Function(l) l.conciliado = conciliado AndAlso Not excluidas.Exists(Function(x) x.cuenta_id = l.cuenta_id AndAlso x.comprobante = l.comprobante AndAlso x.cuota = l.cuota))
            dgvCuotas.DataSource = cuotas
            AddHandler dgvCuotas.CellContentClick, AddressOf dgvCuotas_CellContentClick
        End Sub

        Private Sub dgvCuotas_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
            ' Header clicks come with RowIndex -1, and clicks on the text columns are ignored.
            If e.ColumnIndex <> colElegir.Index OrElse e.RowIndex < 0 Then Exit Sub
            ' Until the edit is committed, the cell's Value still holds the state it had before
            ' the click, so the check below would read the old tick.
            dgvCuotas.CommitEdit(DataGridViewDataErrorContexts.Commit)
            ' The other rows are cleared only when a single choice is allowed and the clicked row
            ' is now ticked. Unticking a row leaves the others as they are.
            If multiple OrElse Not CBool(If(dgvCuotas.Rows(e.RowIndex).Cells(colElegir.Index).Value, False)) Then Exit Sub
            For Each r As DataGridViewRow In dgvCuotas.Rows
                If r.Index <> e.RowIndex Then r.Cells(colElegir.Index).Value = False
            Next
        End Sub

        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            ' Commits a tick still being edited, so the last box clicked counts.
            dgvCuotas.EndEdit()
            ' An unset cell counts as not ticked. DataBoundItem gives back the libro_diario
            ' objects of cuotas in grid order. If nothing is ticked, Tag is an empty list and the
            ' result is still OK.
            Tag = dgvCuotas.Rows.Cast(Of DataGridViewRow).Where(Function(r) CBool(If(r.Cells(colElegir.Index).Value, False))).Select(Function(r) CType(r.DataBoundItem, libro_diario)).ToList
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
