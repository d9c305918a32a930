Imports modEntities
Imports modFunciones

Namespace Global.modTesoreria

    ''' <summary>
    ''' Makes a receipt of a client: its instalments with a balance (conciliated or not, as asked;
    ''' of the branches given, all where none are), what is paid of each, and how it is paid.
    ''' Imputar spreads an amount over the instalments owed, the earliest due first, the last one
    ''' paid in part if the amount falls short; Guardar records the receipt (ClsCobranzas) and,
    ''' with imprimir, shows it.
    ''' </summary>
    Public Class FrmCobranzas
        Inherits Form

        Friend WithEvents dgvCuotas As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                             .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Friend WithEvents txtImporte As New TextBox With {.Width = 100, .TextAlign = HorizontalAlignment.Right}
        Friend WithEvents btnImputar As New Button With {.Text = "Imputar", .AutoSize = True}
        Friend WithEvents cbxFormaPago As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160, .DisplayMember = "nombre"}
        Friend WithEvents txtObservaciones As New TextBox With {.Width = 220}
        Friend WithEvents lblTotal As New Label With {.AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
        Friend WithEvents btnGuardar As New Button With {.Text = "Guardar", .AutoSize = True}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .AutoSize = True, .DialogResult = DialogResult.Cancel}

        ''' <summary>
        ''' Holds the client, the ledger rows loaded by CargarCuotas, the receipt built in
        ''' btnGuardar_Click and the transaction it is saved in.
        ''' </summary>
        Private ReadOnly Cls As New ClsCobranzas
        Private ReadOnly conciliado As Boolean
        Private ReadOnly sesion As ClsVariablesSesion
        Private ReadOnly imprimir As Boolean

        ''' <summary>One instalment of the grid: the ledger row and what is paid of it.</summary>
        Public Class FilaCuota
            ''' <summary>
            ''' Ticked rows are counted in the total, and only those with a non-zero Importe are
            ''' saved.
            ''' </summary>
            Public Property Cobrar As Boolean
            Public Property Comprobante As String
            Public Property Cuota As String
            Public Property Vencimiento As Date
            Public Property Saldo As Decimal
            ''' <summary>
            ''' What is paid of this instalment; it may be less than Saldo. It has the same sign as
            ''' Saldo, which btnGuardar_Click checks.
            ''' </summary>
            Public Property Importe As Decimal
            ''' <summary>
            ''' The ledger row itself, handed to AgregarCuotaARecibo when saving.
            ''' </summary>
            Public Property Objeto As libro_diario
        End Class

        ''' <summary>
        ''' The event handlers take cuotas(e.RowIndex) as the row's item, so they rely on grid row i
        ''' being cuotas(i).
        ''' </summary>
        Private ReadOnly cuotas As New List(Of FilaCuota)

        Public Sub New(cli As cliente, conciliado As Boolean, sesion As ClsVariablesSesion, sucursales As List(Of sucursal), permiteParcial As Boolean, imprimir As Boolean, soloVencidas As Boolean)
            Me.conciliado = conciliado
            Me.sesion = sesion
            Me.imprimir = imprimir
            Cls.Cliente = cli
            Text = "Cobranza a " & cli.AyN & If(conciliado, "", " (prueba)")
            Size = New Size(720, 440)
            StartPosition = FormStartPosition.CenterParent
            ' Each column is named after its header, and the handlers find "Cobrar" and "Importe"
            ' by that name.
            For Each c In {("Cobrar", "Cobrar", 10), ("Comprobante", "Comprobante", 30), ("Cuota", "Cuota", 12), ("Vencimiento", "Vencimiento", 18), ("Saldo", "Saldo", 15), ("Importe", "Importe", 15)}
                Dim col As DataGridViewColumn = If(c.Item1 = "Cobrar", New DataGridViewCheckBoxColumn, New DataGridViewTextBoxColumn)
                col.Name = c.Item1
                col.HeaderText = c.Item1
                col.DataPropertyName = c.Item2
                col.FillWeight = c.Item3
                ' Only the tick is always editable. Importe can be typed only with permiteParcial;
                ' otherwise amounts come only from ticking or from Imputar.
                col.ReadOnly = Not (c.Item1 = "Cobrar" OrElse (c.Item1 = "Importe" AndAlso permiteParcial))
                dgvCuotas.Columns.Add(col)
            Next
            Dim pie As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 64}
            pie.Controls.AddRange({New Label With {.Text = "Importe", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, txtImporte, btnImputar,
                                   New Label With {.Text = "Forma de pago", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, cbxFormaPago,
                                   New Label With {.Text = "Observaciones", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, txtObservaciones, lblTotal, btnGuardar, btnCancelar})
            Controls.AddRange({dgvCuotas, pie})
            CancelButton = btnCancelar
            ' Only payment methods of tipo EFECTIVO are offered.
            cbxFormaPago.DataSource = ClsEnumerados.Instancia.Formas_Pago.FindAll(Function(f) f.tipo = "EFECTIVO")
            Cls.CargarCuotas(sucursales, conciliado)
            ' This order (due date, then voucher, then instalment) is the order in which
            ' btnImputar_Click fills the rows. With soloVencidas, rows due after today are
            ' dropped.
            For Each ld In Cls.lst_LibroDiario.Where(Function(l) Not soloVencidas OrElse l.vencimiento <= ClsMain.FechaHoy).OrderBy(Function(l) l.vencimiento).ThenBy(Function(l) l.comprobante).ThenBy(Function(l) l.cuota)
                ' Cobrar and Importe start at False and 0, so nothing is paid until a row is
                ' ticked or Imputar is used.
                cuotas.Add(New FilaCuota With {.Comprobante = ld.comprobante, .Cuota = ld.cuota_cuotas, .Vencimiento = ld.vencimiento, .Saldo = ld.saldo, .Objeto = ld})
            Next
            dgvCuotas.DataSource = New BindingSource With {.DataSource = cuotas}
            MostrarTotal()
        End Sub

        ''' <summary>Spreads the amount over the instalments owed, the earliest due first; credits are left as they are.</summary>
        Private Sub btnImputar_Click(sender As Object, e As EventArgs) Handles btnImputar.Click
            Dim resto As Decimal
            ' Text that does not parse, zero and negative amounts are all refused.
            If Not Decimal.TryParse(txtImporte.Text, resto) OrElse resto <= 0 Then
                MessageBox.Show("Indique el importe a cobrar.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' Example: balances 100, 50 and 80 with an amount of 120 give 100 in full, 20 in part,
            ' and 0 on the third row, leaving resto at 0. Rows with a zero or negative balance are
            ' skipped and keep their earlier Importe and tick.
            For Each c In cuotas.Where(Function(x) x.Saldo > 0)
                c.Importe = Math.Min(c.Saldo, resto)
                ' Once resto reaches 0, the later rows get 0 and are unticked, which clears ticks
                ' set by hand.
                c.Cobrar = c.Importe > 0
                resto -= c.Importe
            Next
            ' FilaCuota raises no change notifications, so the grid must be refreshed to show
            ' values set on the objects.
            dgvCuotas.Refresh()
            MostrarTotal()
            ' Example: balances of 100 and 50 with an amount of 200 leave resto at 50, which is
            ' reported as the excess.
            If resto > 0 Then MessageBox.Show("El importe supera la deuda en " & resto.ToString("C2") & ".", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        ''' <summary>Ticking an instalment pays all its balance; unticking it, nothing.</summary>
        Private Sub dgvCuotas_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCuotas.CellValueChanged
            If e.RowIndex < 0 Then Return
            ' By CellValueChanged the binding has already written the edited value into this
            ' object.
            Dim c = cuotas(e.RowIndex)
            ' Each handler updates the other field of the row, so the tick and the amount stay
            ' consistent.
            If dgvCuotas.Columns(e.ColumnIndex).Name = "Cobrar" Then c.Importe = If(c.Cobrar, c.Saldo, 0)
            ' Typing 0 unticks the row, and typing any other amount ticks it.
            If dgvCuotas.Columns(e.ColumnIndex).Name = "Importe" Then c.Cobrar = c.Importe <> 0
            ' The changed field is set on the object and not through the cell, so the row must be
            ' redrawn.
            dgvCuotas.InvalidateRow(e.RowIndex)
            MostrarTotal()
        End Sub

        Private Sub dgvCuotas_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvCuotas.CurrentCellDirtyStateChanged
            ' A checkbox edit normally commits only when the cell loses focus. Committing at once
            ' raises CellValueChanged on each click, so the amount and the total follow the tick
            ' immediately.
            If dgvCuotas.IsCurrentCellDirty AndAlso TypeOf dgvCuotas.CurrentCell Is DataGridViewCheckBoxCell Then dgvCuotas.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub MostrarTotal()
            ' Only ticked rows count, even if an unticked row still holds an amount.
            lblTotal.Text = "Total: " & cuotas.Where(Function(c) c.Cobrar).Sum(Function(c) c.Importe).ToString("C2")
        End Sub

        Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
            ' Commits an amount still being typed, so it takes part in the checks below.
            dgvCuotas.EndEdit()
            Dim elegidas = cuotas.Where(Function(c) c.Cobrar AndAlso c.Importe <> 0).ToList
            If elegidas.Count = 0 Then
                MessageBox.Show("No hay cuotas para cobrar.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' An amount is refused when it is larger than the balance in size or has the other
            ' sign. For a balance of -30, amounts of -30 or -10 pass but 10 does not; for a
            ' balance of 50, 60 is refused.
            If elegidas.Exists(Function(c) Math.Abs(c.Importe) > Math.Abs(c.Saldo) OrElse Math.Sign(c.Importe) <> Math.Sign(c.Saldo)) Then
                MessageBox.Show("El importe de una cuota no puede superar su saldo.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' The point of sale with the same conciliado is preferred, then the first one in the
            ' list; pto is Nothing only when the list is empty.
            Dim pto = If(ClsEnumerados.Instancia.lstPtoVtaSucursal.Find(Function(p) p.conciliado = conciliado), ClsEnumerados.Instancia.lstPtoVtaSucursal.FirstOrDefault)
            If pto Is Nothing Then
                MessageBox.Show("La sucursal no tiene un punto de venta.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            With Cls.Recibo
                .sucursal_id = sesion.Sucursal.id
                .usuario_id = sesion.Usuario.id
                .cliente_id = Cls.Cliente.id
                .tipo = "X"
                .tipo_recibo = "COBRANZA"
                .conciliado = conciliado
                .observaciones = txtObservaciones.Text
                .pto_vta_id = pto.id
                ' The number is the point's number and ReturnLastNro, each passed through
                ' CerosAIzq with widths 4 and 8, joined by a dash.
                .nro_recibo = FuncUtiles.CerosAIzq(CStr(pto.nro), 4, "0") & "-" & FuncUtiles.CerosAIzq(CStr(.ReturnLastNro), 8, "0")
            End With
            For Each c In elegidas
                Cls.AgregarCuotaARecibo(c.Objeto)
                ' This relies on AgregarCuotaARecibo appending the instalment's line at the end.
                ' Overwriting its importe is what records a partial payment.
                Cls.Recibo.lst_ReciboLinea.Last.importe = c.Importe
            Next
            Dim fp = TryCast(cbxFormaPago.SelectedItem, forma_pago)
            ' A single payment covers the sum of the chosen amounts, so negative amounts from
            ' credits lower it. With no method selected, no payment line is added.
            If fp IsNot Nothing Then Cls.Recibo.lst_Pago.Add(New pago With {.forma_pago_id = fp.id, .importe = elegidas.Sum(Function(c) c.Importe)})
            Dim ok As Boolean = False
            ' Both steps run in one transaction, so a failure in either leaves neither saved.
            Cls.IniciarTrn()
            Try
                Cls.PersistirCobranza(conciliado)
                Cls.PersistirPagosRecibo()
                Cls.gettrn.Commit()
                ok = True
            Catch ex As Exception
                Cls.gettrn.Rollback()
                ' The receipt is dropped after a rollback and the form stays open, so a new
                ' attempt builds the receipt again.
                Cls.Recibo = Nothing
                MessageBox.Show("No se pudo guardar el recibo." & vbNewLine & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' The caller gets the receipt, and the report runs, only after the commit has
            ' succeeded.
            If Not ok Then Return
            Tag = Cls.Recibo
            If imprimir Then
                ' The report is shown without a modal wait after saving, so a printing problem
                ' cannot undo the receipt.
                Dim rpt As New Global.base.rptReciboDetallado(sesion)
                rpt.CargarDatos(Cls.Recibo, False)
                Dim frm As New modReportes.FrmConsultaReports With {.Text = rpt.DocumentName}
                frm.ReportViewer1.Report = rpt
                frm.ReportViewer1.RefreshReport()
                frm.Show()
            End If
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
