' Builds a commission payment order for one vendor over a date range. The vendor combo, date range
' and commission period feed a search in the shared ClsVendedor instance, which fills the combo
' and payment-method commission lists shown in two grids. Sale expenses are added from a menu as
' invoice lines. CalcularTotales then derives the commission, expense, advance and billing
' figures. The Confirm button is enabled only after a search finds results, and that state gates
' every recalculation; confirming generates the order, updates the commissions and can open its
' liquidation.
Imports System.ComponentModel
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modRecursos
Imports modTesoreria
Public Class FrmPagoComisiones
    Private WithEvents dtpDesde As New DateTimePicker
    Private WithEvents dtpHasta As New DateTimePicker
    ''' <summary>
    ''' Shared by every handler: it holds the searched lists, the invoice whose lines are the
    ''' expenses, and the line or commission row being edited. Limpiar sets its lists and invoice to
    ''' Nothing.
    ''' </summary>
    Dim Cls As New ClsVendedor
    ' The grids' sources carry their item type from the start: under Mono a grid bound to an
    ' untyped source shows no cell values once the list arrives.
    Private bgsGasto As New BindingSource(GetType(factura_linea), "")
    Private bgsAnticipo As New BindingSource
    Private bgsFormaPago As New BindingSource(GetType(PagoComsision), "")
    Private bgsCombo As New BindingSource(GetType(PagoComsision), "")
    Private Sub FrmOrdenPagoComisionesVendedores_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        dgvVentasFormasPago.AutoGenerateColumns = False
        dgvVentasCombo.AutoGenerateColumns = False
        dgvGastos.AutoGenerateColumns = False
        dgvVentasFormasPago.DataSource = bgsFormaPago
        dgvVentasCombo.DataSource = bgsCombo
        dgvGastos.DataSource = bgsGasto
        ConfigurarControles()

    End Sub
    Private Sub ConfigurarControles()
        With dtpDesde
            .Size = New Size(95, 20)
            .Format = DateTimePickerFormat.Short
            .Name = "dtpDesde"
            .Value = ClsMain.FechaHoy
        End With
        With dtpHasta
            .Size = New Size(95, 20)
            .Format = DateTimePickerFormat.Short
            .Name = "dtpHasta"
            ' Moves the default value back by six days plus the weekday number. For example, on a
            ' Wednesday (DayOfWeek 3) it goes back 9 days.
            .Value = dtpHasta.Value.AddDays(-6 - dtpHasta.Value.DayOfWeek)
        End With
        ' The second insert happens after the first, so index 4 already counts the first host: the
        ' two pickers end at positions 2 and 4 with one existing item between them.
        ToolStrip1.Items.Insert(2, New ToolStripControlHost(dtpDesde))
        ToolStrip1.Items.Insert(4, New ToolStripControlHost(dtpHasta))

        If ClsEnumerados.Instancia.lst_Gasto_tipo.Where(Function(gt) gt.pertenece = "GASTOS VENTA").ToList.Count > 0 Then
            ' One menu item per expense type belonging to "GASTOS VENTA", sorted by description.
            ' Each item carries its gasto_tipo in Tag, which AgregarGasto reads back from the
            ' sender.
            For Each gasto_tipo In ClsEnumerados.Instancia.lst_Gasto_tipo.Where(Function(gt) gt.pertenece = "GASTOS VENTA").Select(Function(gt) gt).OrderBy(Function(gt) gt.descripcion).ToList
                Dim _mnu As New ToolStripMenuItem
                _mnu.Text = gasto_tipo.descripcion
                _mnu.Tag = gasto_tipo
                _mnu.Image = My.Resources.gastos
                AddHandler _mnu.Click, AddressOf AgregarGasto
                btnAgregarGasto.DropDownItems.Add(_mnu)
            Next
        End If
        With cbxVendedor.ComboBox
            .DisplayMember = "v_ApeyNom"
            .ValueMember = "usuario_id"
            ' Lists only branch users who hold a role named "VENDEDOR", sorted by name.
            ' SelectedItem is therefore a usuario_sucursal, and the rest of the form casts it back
            ' to reach the user and its Entidad.
            .DataSource = ClsVariablesSesion.Instancia.Sucursal.lst_UsuarioSucursal.Where(Function(us) us.Usuario.lst_UsuarioRol.Find(Function(X) X.Rol.nombre = "VENDEDOR") IsNot Nothing).OrderBy(Function(us) us.v_ApeyNom).ToList
        End With

        cbxSeleccionFecha.ComboBox.Text = "Esta Semana"
        ' The selected period's text is passed both to the search and to ActualizarComisiones.
        ' cbxSeleccionFecha overwrites it from the length of the date range.
        cbxPeriodoComision.ComboBox.DataSource = ClsEnumerados.Instancia.lstComisionPeriodo
        Limpiar()
    End Sub
    ''' <summary>
    ''' Zeroes every total and disables Confirm, which CalcularTotales treats as "no search yet".
    ''' Clearing txtTotalPago lets the next calculation fill it with the computed total.
    ''' </summary>
    Private Sub Limpiar()
        lblAnticiposAnteriores.Text = String.Format("{0:C2}", 0)
        lblAnticipos.Text = String.Format("{0:C2}", 0)
        lblTotalComisiones.Text = String.Format("{0:C2}", 0)
        lblTotalGastos.Text = String.Format("{0:C2}", 0)
        lblTotalFacturado.Text = String.Format("{0:C2}", 0)
        lblFacturacionMovil.Text = String.Format("{0:C2}", 0)
        lblTotal.Text = String.Format("{0:C2}", 0)
        txtTotalPago.Text = ""
        btnConfirmar.Enabled = False
        Cls.Factura = Nothing
        Cls.LstComboPagoComision = Nothing
        Cls.LstFormaPagoComision = Nothing
        Cls.LstLibroDiario = Nothing

    End Sub
    ''' <summary>
    ''' Click handler shared by all the expense menu items. The line is started with quantity 1 and
    ''' the type's id and description. It joins the invoice only if the amount dialog returns OK,
    ''' with the amount read from the dialog's Tag as a Decimal.
    ''' </summary>
    Private Sub AgregarGasto(sender As Object, e As EventArgs)

        Cls.FacturaLinea = Nothing

        Dim _gasto_tipo As gasto_tipo = CType(sender.tag, gasto_tipo)
        Cls.FacturaLinea.gasto_tipo_id = _gasto_tipo.id
        Cls.FacturaLinea.descripcion = _gasto_tipo.descripcion
        Cls.FacturaLinea.cantidad = 1
        Dim _frm As New FrmIngresar("Indique el importe del gasto.", _gasto_tipo.descripcion, 0, "D", 0, True, True)
        If _frm.ShowDialog = DialogResult.OK Then
            Cls.FacturaLinea.precio = CType(_frm.Tag, Decimal)
            Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)
            ' The grid shows only expense lines (gasto_tipo_id > 0). The invoice may hold other
            ' lines. It is unbound first: Mono's grid throws when its current row lies past the
            ' end of the new list (another vendor's rows may still be shown).
            dgvGastos.DataSource = Nothing
            bgsGasto.DataSource = Cls.Factura.lst_FacturaLinea.Where(Function(fl) fl.gasto_tipo_id > 0).ToList
            dgvGastos.DataSource = bgsGasto
            bgsGasto.ResetBindings(False)
            CalcularTotales()
        End If

        _gasto_tipo = Nothing

    End Sub

    Private Sub btnQuitarGasto_Click(sender As Object, e As EventArgs) Handles btnQuitarGasto.Click
        ' The grid is bound to a filtered copy of the list, but the copy holds the same line
        ' objects, so Remove finds the selected one and RemoveCurrent drops its row (rebinding to
        ' the shorter list breaks Mono's grid when the last row is current). The context menu
        ' disables this action when the grid is empty.
        Cls.Factura.lst_FacturaLinea.Remove(bgsGasto(bgsGasto.Position))
        bgsGasto.RemoveCurrent()
        ' Recalculates because the expense total sums the invoice lines directly, so the removed
        ' line drops out of lblTotalGastos.
        CalcularTotales()
    End Sub

    Private Sub cbxVendedores_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxVendedor.KeyDown

        ' Enter with a vendor selected runs the search. Any other key, including Enter with no
        ' vendor, unbinds all four sources and clears the totals. This way rows of a previous
        ' vendor stay on screen only until the selection is typed over.
        If e.KeyValue = Keys.Enter And cbxVendedor.ComboBox.SelectedValue IsNot Nothing Then
            e.Handled = True
            btnBuscar_Click(Nothing, Nothing)
            Return
        End If
        bgsAnticipo.DataSource = Nothing
        bgsCombo.DataSource = Nothing
        bgsFormaPago.DataSource = Nothing
        bgsGasto.DataSource = Nothing
        bgsAnticipo.ResetBindings(False)
        bgsCombo.ResetBindings(False)
        bgsFormaPago.ResetBindings(False)
        bgsGasto.ResetBindings(False)
        Limpiar()


    End Sub

    Private Sub cmsGasto_Opening(sender As Object, e As CancelEventArgs) Handles cmsGasto.Opening
        ' The remove action is disabled when the expense grid has no rows.
        btnQuitarGasto.Enabled = dgvGastos.RowCount <> 0
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click

        If cbxVendedor.ComboBox.SelectedItem Is Nothing Then
            MessageBox.Show("Seleccione un vendedor", "Vendedor", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The range may be a single day (desde equal to hasta). A reversed range only shows a
        ' message and leaves the current data untouched.
        If dtpDesde.Value <= dtpHasta.Value Then

            ' The vendor's Entidad and the period text select the commission rows. Only the two
            ' commission grids are rebound below; expense lines and any amount already typed in
            ' txtTotalPago are kept.
            Cls.CargarListasPagoComision(dtpDesde.Value, dtpHasta.Value, CType(cbxVendedor.ComboBox.SelectedItem, usuario_sucursal).Usuario.Entidad, cbxPeriodoComision.ComboBox.Text)
            If Cls.LstComboPagoComision.Count > 0 Or Cls.LstFormaPagoComision.Count > 0 Then
                bgsCombo.DataSource = Cls.LstComboPagoComision
                bgsFormaPago.DataSource = Cls.LstFormaPagoComision
                bgsFormaPago.ResetBindings(False)
                bgsCombo.ResetBindings(False)
                ' Must come before CalcularTotales, which exits while Confirm is disabled.
                btnConfirmar.Enabled = True
                CalcularTotales()
            Else
                MessageBox.Show("No se encontraron resultados", "Sin resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Limpiar()
            End If

        Else
            MessageBox.Show("Fecha desde debe ser menor o igual a fecha hasta", "Fechas", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
    Private Sub CalcularTotales()
        ' Totals belong to a search, which also picks the vendor; before one there is nothing to
        ' total (leaving the amount box, Recalcular or an expense added first).
        If Not btnConfirmar.Enabled Then Exit Sub

        ' The vendor's provider record is created on demand when the Entidad has none, because the
        ' advances below are loaded through lst_Proveedor.First.
        If CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario.Entidad.lst_Proveedor.Count = 0 Then
            Cls.AltaVendedorProveedor(CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario.Entidad)
        End If

        Dim totalAnticiposPrevios As Decimal = _
            New ClsAnticipos(ClsVariablesSesion.Instancia) With {.Proveedor = CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario.Entidad.lst_Proveedor.First}.CargarAnticiposProveedor(True)
        lblAnticiposAnteriores.Text = String.Format("{0:C2}", totalAnticiposPrevios)

        ' Sums comisionImporte over both lists, so an edited percentage changes this total through
        ' the row's stored amount.
        Dim totalComision As Decimal = Cls.LstComboPagoComision.Sum(Function(x) x.comisionImporte) + Cls.LstFormaPagoComision.Sum(Function(x) x.comisionImporte)
        lblTotalComisiones.Text = String.Format("{0:C2}", totalComision)

        ' Only lines with gasto_tipo_id above zero count as expenses, the same filter the expense
        ' grid uses.
        Dim totalGasto As Decimal = Cls.Factura.lst_FacturaLinea.Where(Function(fl) fl.gasto_tipo_id > 0).Sum(Function(x) x.precio)
        lblTotalGastos.Text = String.Format("{0:C2}", totalGasto)

        If txtTotalPago.Text = "" Then
            txtTotalPago.Text = String.Format("{0:C2}", totalComision + totalGasto)
        Else
            ' A string argument ignores the C2 format, so a typed amount stays as typed.
            txtTotalPago.Text = String.Format("{0:C2}", txtTotalPago.Text)
        End If

        lblTotal.Text = String.Format("{0:C2}", totalComision + totalGasto)

        ' The advance is the paid amount minus the order total. For example, a total of 1,000 paid
        ' with 1,200 leaves 200. Paying 800 gives -200, which the next step clamps to 0.
        lblAnticipos.Text = String.Format("{0:C2}", CType(txtTotalPago.Text, Double) - CType(lblTotal.Text, Double))

        If CType(lblAnticipos.Text, Double) < 0 Then
            lblAnticipos.Text = String.Format("{0:C2}", 0)
        End If

        'facturación vendedor
        Dim totalFacturado As Decimal = Cls.LstFormaPagoComision.Sum(Function(x) x.totalAComisionar)
        lblTotalFacturado.Text = String.Format("{0:C2}", totalFacturado)
        ' Mobile billing and its colour come from a shared member of ClsVendedor, not from the Cls
        ' instance: green when PasoCorte is set, red otherwise.
        lblFacturacionMovil.Text = String.Format("{0:C2}", ClsVendedor.InfoParaMostrar.TotalFacturadoMovil)
        If ClsVendedor.InfoParaMostrar.PasoCorte Then
            lblFacturacionMovil.ForeColor = Color.Green
        Else
            lblFacturacionMovil.ForeColor = Color.Red
        End If

    End Sub
    Private Sub dgvVentasFormasPago_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvVentasFormasPago.CellDoubleClick, dgvVentasCombo.CellDoubleClick
        ' A double-click on the header row (the only one an empty grid has) edits nothing.
        If e.RowIndex < 0 Then Return
        Dim etiquetaTxt As String = ""
        Dim Valor As Decimal = Nothing
        etiquetaTxt = "porcentaje"
        Valor = 99.99

        Dim frm As New FrmIngresar("Indique el " & etiquetaTxt & " de la comisión.", "Comisión " & sender.CurrentRow.DataBoundItem.descripcion, 0, "D", Valor, True, True)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cls.PagoComsision = Nothing
            ' Both grids share this handler, so the sender's name picks the source. The
            ' BindingSource returns the list's own object, so editing it changes the row that the
            ' totals sum.
            If sender.name = dgvVentasFormasPago.Name Then
                Cls.PagoComsision = bgsFormaPago(bgsFormaPago.Position)
            ElseIf sender.name = dgvVentasCombo.Name Then
                Cls.PagoComsision = bgsCombo(bgsCombo.Position)
            End If
            If etiquetaTxt = "porcentaje" Then
                Cls.PagoComsision.comisionPorcentaje = frm.Tag
                ' The amount follows from the percentage. For example, 3 on a total of 5,000 gives
                ' 150.
                Cls.PagoComsision.comisionImporte = calcularComision("I", Cls.PagoComsision.totalAComisionar, frm.Tag)
                Cls.PagoComsision.porcentajeEditado = True
            End If

            bgsFormaPago.ResetBindings(False)
            bgsCombo.ResetBindings(False)
            CalcularTotales()
        End If

    End Sub
    ''' <summary>
    ''' "I" turns a percentage into an amount. "P" does the reverse: 150 on 5,000 gives 3, and a
    ''' zero total raises a Decimal division-by-zero error. Any other code reaches End Function and
    ''' returns 0.
    ''' </summary>
    Private Function calcularComision(tipoCalculo As Char, totalAComisionar As Decimal, valor As Decimal) As Decimal

        Select Case tipoCalculo
            Case "I"
                Return totalAComisionar * (valor / 100)
            Case "P"
                Return valor * 100 / totalAComisionar
        End Select

    End Function

    Private Sub cbxSeleccionFecha_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSeleccionFecha.SelectedIndexChanged
        ' The pickers and their labels stay hidden unless "Personalizar..." is chosen. The presets
        ' write the pickers directly.
        lblDesde.Visible = False
        lblHasta.Visible = False
        dtpDesde.Visible = False
        dtpHasta.Visible = False
        Dim dias As Long
        Select Case cbxSeleccionFecha.Text
            Case "Personalizar..."
                lblDesde.Visible = True
                lblHasta.Visible = True
                dtpDesde.Visible = True
                dtpHasta.Visible = True
            Case "Esta Semana"
                ' Weeks run Sunday to Saturday because Sunday's DayOfWeek is 0. DateSerial
                ' normalises out-of-range days: on Tuesday the 2nd, day 2 - 2 = 0 becomes the last
                ' day of the previous month.
                dtpDesde.Value = DateSerial(ClsMain.FechaHora.Year, ClsMain.FechaHoy.Month, ClsMain.FechaHoy.Day - ClsMain.FechaHoy.DayOfWeek)
                dtpHasta.Value = DateSerial(ClsMain.FechaHora.Year, ClsMain.FechaHoy.Month, ClsMain.FechaHoy.Day - ClsMain.FechaHoy.DayOfWeek + 6)
            Case "La Semana Pasada"
                dtpDesde.Value = DateSerial(ClsMain.FechaHora.Year, ClsMain.FechaHoy.Month, ClsMain.FechaHoy.Day - 7 - ClsMain.FechaHoy.DayOfWeek)
                dtpHasta.Value = DateSerial(ClsMain.FechaHora.Year, ClsMain.FechaHoy.Month, ClsMain.FechaHoy.Day - 7 - ClsMain.FechaHoy.DayOfWeek + 6)
            Case "Este Mes"
                dtpDesde.Value = DateSerial(ClsMain.FechaHora.Year, ClsMain.FechaHoy.Month, 1)
                ' Day 0 of the next month is the last day of this one, for example 29 in a
                ' leap-year February. For December, month 13 rolls to January of the next year,
                ' whose day 0 is 31 December.
                dtpHasta.Value = DateSerial(ClsMain.FechaHoy.Year, ClsMain.FechaHoy.Month + 1, 0)
            Case "Este Año"
                dtpDesde.Value = DateSerial(ClsMain.FechaHora.Year, 1, 1)
                dtpHasta.Value = DateSerial(ClsMain.FechaHoy.Year, 12, 31)

        End Select
        ' Day counts from the presets: a week gives 6 (SEMANAL), a month 27 to 30 (MENSUAL), a
        ' year 364 or 365 (ANUAL). A reversed custom range gives a negative count and so SEMANAL.
        dias = DateDiff(DateInterval.Day, dtpDesde.Value, dtpHasta.Value)
        If dias <= 7 Then
            cbxPeriodoComision.ComboBox.Text = "SEMANAL"
        ElseIf dias <= 31 Then
            cbxPeriodoComision.ComboBox.Text = "MENSUAL"
        ElseIf dias > 31 Then
            cbxPeriodoComision.ComboBox.Text = "ANUAL"
        End If

    End Sub

    Private Sub btnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        ' Parses the typed amount once for both messages. The same text is converted again for the
        ' order itself.
        Dim totalAPagar As String = String.Format("{0:C2}", CType(txtTotalPago.Text, Decimal))
        If MessageBox.Show("Confirmar Orden de Pago de Comisiones:" & vbNewLine &
                               "Vendedor: " & CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario.ApeyNom & vbNewLine &
                               "Total Orden: " & lblTotal.Text & vbNewLine &
                               "Total Pago: " & totalAPagar & vbNewLine &
                               "Anticipo: " & lblAnticipos.Text,
                               "Confirmar Orden de Pago",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Information) = DialogResult.Yes Then
            Try
                ' The order is generated before the commissions are updated with the current
                ' period. The success message then reads the order number from Cls.OrdenPago.
                Cls.GenerarOrdenPago(CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario, CType(txtTotalPago.Text, Decimal))
                Cls.ActualizarComisiones(cbxPeriodoComision.ComboBox.Text)
                If MessageBox.Show("La Orden de Pago se generó exitosamente." & vbNewLine &
                                       "Orden Nro.: " & Cls.OrdenPago.nro_orden & vbNewLine &
                                       "Total: " & totalAPagar & vbNewLine &
                                       "Desea realizar la liquidación de la misma?", "Liquidar Orden?",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    Dim frm As New FrmLiquidacionOrden(ClsVariablesSesion.Instancia, Cls.OrdenPago)
                    frm.ShowDialog()
                End If
                ' Runs only when everything above succeeds. After any exception the message is
                ' shown and the form keeps its data, so the vendor and lists are still there for
                ' another attempt.
                Limpiar()
            Catch ex As Exception
                MessageBox.Show("Ocurrió un error al intentar guardar la Orden de Pago." & vbNewLine &
                        ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try


        End If

    End Sub

    Private Sub btnRecalcular_Click(sender As Object, e As EventArgs) Handles btnRecalcular.Click
        ' An empty amount makes CalcularTotales refill it with the computed total, discarding the
        ' typed payment.
        txtTotalPago.Text = ""
        CalcularTotales()
    End Sub

    Private Sub txtTotalPago_Leave(sender As Object, e As EventArgs) Handles txtTotalPago.Leave
        ' Leaving the box recomputes the advance from the newly typed payment amount.
        CalcularTotales()
    End Sub

    Private Sub txtTotalPago_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTotalPago.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            ' Moving focus to Confirm leaves the box, and that recalculation runs before the order
            ' can be confirmed.
            btnConfirmar.Focus()
        Else
            ' Every other key goes through contDecimal with 2 decimals, and the character it
            ' returns replaces the typed one.
            e.KeyChar = contDecimal(txtTotalPago, e.KeyChar, False, 2)
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If MessageBox.Show("¿Esta seguro que desea salir?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub
End Class
