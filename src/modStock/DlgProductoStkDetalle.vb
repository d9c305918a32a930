Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' Muestra unidades de stock con una casilla para elegirlas; al aceptar deja en Tag las
    ''' elegidas. Sin casillas (soloVer) solo las muestra, sin ser un dialogo.
    ''' </summary>
    Public Class DlgProductoStkDetalle
        Inherits Form

        ''' <summary>
        ''' The grid is unbound. Rows are added by value in CargarListaProductoStk, and each row
        ''' keeps its producto_stk in Tag for Elegidos.
        ''' </summary>
        Friend WithEvents dgvProductosStk As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                                     .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents pnlBotones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK}
        ''' <summary>
        ''' In the right-to-left panel the label is added after the buttons, so it sits to their
        ''' left and shows the count from ContarElegidos.
        ''' </summary>
        Friend WithEvents lblCantidad As New Label With {.AutoSize = True, .Padding = New Padding(0, 8, 20, 0)}
        ''' <summary>
        ''' The checkbox is the only editable column, because every text column is created ReadOnly.
        ''' FillWeight 10 keeps it narrow next to the default-weight columns.
        ''' </summary>
        Friend ReadOnly colElegido As New DataGridViewCheckBoxColumn With {.Name = "colElegido", .HeaderText = "", .FillWeight = 10}

        Private ReadOnly soloVer As Boolean
        Private ReadOnly cantidad As Integer

        ''' <summary>Sin unidades todavia: soloVer muestra las que se carguen con CargarListaProductoStk.</summary>
        Public Sub New(soloVer As Boolean, cantidad As Integer, ordenDescendente As Boolean)
            ' soloVer must be set before Armar, because Armar reads it to hide the checkbox column
            ' and the Cancel button.
            Me.soloVer = soloVer
            Me.cantidad = cantidad
            ' ordenDescendente is not stored; CargarListaProductoStk receives the order on each
            ' call.
            Armar()
        End Sub

        ''' <summary>Las unidades, con las primeras cantidad elegidas.</summary>
        Public Sub New(lst As List(Of producto_stk), cantidad As Integer, ordenDescendente As Boolean)
            ' soloVer is still False here, so Armar shows the checkboxes and Cancel.
            Me.cantidad = cantidad
            Armar()
            CargarListaProductoStk(lst, ordenDescendente)
        End Sub

        ''' <summary>Las unidades, todas elegidas; soloVer solo las muestra.</summary>
        Public Sub New(lst As List(Of producto_stk), soloVer As Boolean)
            ' Chains with cantidad equal to the list's count, so every unit starts ticked; a
            ' Nothing list gives 0.
            Me.New(lst, If(lst, New List(Of producto_stk)).Count, False)
            ' Armar has already run with soloVer False, so the two lines below apply visibility
            ' for the value just set.
            Me.soloVer = soloVer
            colElegido.Visible = Not soloVer
            btnCancelar.Visible = Not soloVer
        End Sub

        Private Sub Armar()
            ' Vigilar hooks ParentChanged so that MDI listeners are removed if this form later
            ' leaves an MDI container.
            DialogoMdi.Vigilar(Me)
            Name = "DlgProdcutoStkDetalle"
            Text = "Unidades de stock"
            Size = New Size(640, 420)
            StartPosition = FormStartPosition.CenterScreen
            colElegido.Visible = Not soloVer
            dgvProductosStk.Columns.Add(colElegido)
            ' These columns must stay in the same order as the values passed to Rows.Add in
            ' CargarListaProductoStk, after the checkbox.
            For Each c In {"ID", "Código", "Descripción", "Depósito", "Precio"}
                dgvProductosStk.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c, .ReadOnly = True})
            Next
            btnCancelar.Visible = Not soloVer
            pnlBotones.Controls.AddRange({btnCancelar, btnAceptar, lblCantidad})
            Controls.Add(dgvProductosStk)
            Controls.Add(pnlBotones)
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
        End Sub

        ''' <summary>Muestra esas unidades (ordenadas por id), con las primeras cantidad elegidas.</summary>
        Public Sub CargarListaProductoStk(lst As List(Of producto_stk), ordenDescendente As Boolean)
            ' Each call replaces the previous rows. A Nothing list returns with the grid empty and
            ' without updating the count label.
            dgvProductosStk.Rows.Clear()
            If lst Is Nothing Then Return
            Dim i = 0
            ' The units are sorted by id and the first cantidad are ticked. With ids 7, 3 and 9
            ' and cantidad 2, ascending ticks 3 and 7, while descending ticks 9 and 7.
            For Each ps In If(ordenDescendente, lst.OrderByDescending(Function(x) x.id), lst.OrderBy(Function(x) x.id))
                ' Rows.Add returns the new row's index, which is used to fetch the row and attach
                ' the unit to it.
                Dim fila = dgvProductosStk.Rows(dgvProductosStk.Rows.Add(i < cantidad, ps.id, ps.cod_bar, ps.descripcion, ps.v_Deposito, ps.v_PrecioPublico))
                fila.Tag = ps
                i += 1
            Next
            ContarElegidos()
        End Sub

        ''' <summary>Elige las unidades de la lista (por id) y ninguna otra.</summary>
        Public Sub ProductosStkSeleccionarPorDefecto(lst As List(Of producto_stk))
            For Each fila As DataGridViewRow In dgvProductosStk.Rows
                ' Every row is set to True or False, so earlier ticks not in lst are cleared.
                ' Matching is by id, not by object.
                fila.Cells(colElegido.Index).Value = lst.Exists(Function(x) x.id = CType(fila.Tag, producto_stk).id)
            Next
            ContarElegidos()
        End Sub

        Protected ReadOnly Property Elegidos As List(Of producto_stk)
            Get
                ' In soloVer mode every row counts as chosen, whatever its checkbox holds.
                Return dgvProductosStk.Rows.Cast(Of DataGridViewRow).Where(Function(f) soloVer OrElse CBool(f.Cells(colElegido.Index).Value)).Select(Function(f) CType(f.Tag, producto_stk)).ToList
            End Get
        End Property

        Private Sub ContarElegidos()
            ' For example, "Elegidas: 2 de 3" means two ticked out of three rows.
            lblCantidad.Text = "Elegidas: " & Elegidos.Count & " de " & dgvProductosStk.Rows.Count
        End Sub

        Private Sub dgvProductosStk_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvProductosStk.CurrentCellDirtyStateChanged
            ' A checkbox edit stays pending until the cell is left. Committing it at once raises
            ' CellValueChanged, so the count updates on each click.
            If dgvProductosStk.IsCurrentCellDirty Then dgvProductosStk.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub dgvProductosStk_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProductosStk.CellValueChanged
            ' Header events (row -1) and changes in other columns do not recount.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = colElegido.Index Then ContarElegidos()
        End Sub

        Private Sub DlgProductoStkDetalle_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Tag is set only on OK. In soloVer mode it holds every row's unit.
            If DialogResult = DialogResult.OK Then Tag = Elegidos
        End Sub

    End Class

End Namespace
