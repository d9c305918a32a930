' Handles the invoice screen's events for its date, number, type and lines, and manages the
' payments list in Cls.Factura.lst_Pago. Payments are added, edited, voided or removed through
' FrmPago and FrmIngresar dialogs. After each change the handlers call bgsPagos.ResetBindings and
' ActualizarLineas(False). Cls.Pago and Cls.FacturaLinea hold the current selection: the grid
' selection handlers set them, and the button and menu handlers read them. A difference left after
' adding a payment becomes an adjustment service line, and the line count on conciliado invoices
' decides whether Save stays enabled.
Imports modEntities
Imports modFunciones
Imports System.ComponentModel
Imports MySql.Data.MySqlClient
Imports modTarjeta
Imports modTesoreria
Imports System.Drawing.Printing
Imports modGeografia
Imports modFiscal
Imports modPermisos.ClsPermisos

Partial Public Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A date after ClsMain.FechaHoy cancels validation, which keeps focus on the picker. Otherwise
    ''' the error is cleared so that an earlier message does not linger.
    ''' </summary>
    Private Sub dtpFecha_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles dtpFecha.Validating
        If dtpFecha.Value.Date > ClsMain.FechaHoy.Date Then
            erpError.SetError(dtpFecha, "La fecha del comprobante no puede ser superior a hoy")
            e.Cancel = True
        Else
            erpError.SetError(dtpFecha, Nothing)
        End If
    End Sub


    Private Sub txtNroFact_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroFact.KeyPress
        ' Enter is swallowed and replaced by a simulated Tab to move to the next control. Every
        ' other key is passed through contDecimal, whose return value becomes the typed character.
        If (e.KeyChar = Chr(Keys.Enter)) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            e.KeyChar = contDecimal(sender, e.KeyChar, True, 2)
        End If
    End Sub

    Private Sub txtNroFact_Leave(sender As System.Object, e As System.EventArgs) Handles txtNroFact.Leave
        ' On leaving the field, the number is normalized by CerosAIzq to width 8.
        txtNroFact.Text = CerosAIzq(txtNroFact.Text, 8)
    End Sub

    ''' <summary>
    ''' With toda True, the totals, number and remark are reset as well. Both modes clear the
    ''' product code and leave focus there for the next entry.
    ''' </summary>
    Private Sub LimpiarFactura(toda As Boolean)
        If toda Then
            lblTotalFactura.Text = 0
            lblTotalPago.Text = 0
            txtNroFact.Text = ""
            txtObservacion.Text = ""
        End If

        txtCodigoProducto.Text = ""
        txtCodigoProducto.Focus()

    End Sub

    Private Sub cbxTipo_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbxTipo.SelectedIndexChanged
        ' The next number is looked up by branch, selected type and conciliado flag. The combo
        ' text is then set back to the invoice's own type. For type X the last assignment wins, so
        ' the X prefix replaces the "20" prefix.
        txtNroFact.Text = CerosAIzq(Cls.Factura.ReturnLastNro(Cls.Factura.sucursal_id, cbxTipo.Text, Cls.Factura.conciliado, ""), 8)
        cbxTipo.Text = Cls.Factura.tipo
        If Not Cls.Factura.conciliado Then
            lblSuc.Text = "20" & CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 2)
        End If
        If Cls.Factura.tipo = "X" Then
            lblSuc.Text = "X" & CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 3)
        End If
    End Sub

    Private Sub btnSalir_Click(sender As System.Object, e As System.EventArgs) Handles btnSalir.Click
        ' Confirmation is asked only while the main panel is enabled; otherwise the form closes at
        ' once.
        If PrincipalPanel.Enabled Then
            If MessageBox.Show("¿Esta seguro que desea salir?", "Atencion, ¿Salir?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub btnPromoEfectivo_Click(sender As System.Object, e As System.EventArgs)
        ' Find returns the first cash method for clients in currency 1, or Nothing if there is
        ' none.
        Cls.Factura.v_FormaPagoPromocionEspecial = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.tipo = "EFECTIVO" And (x.aplicable.ToUpper.Contains("CLIENTE")) And x.moneda_id = 1)
    End Sub

    Private Sub btnPromoCtaCte_Click(sender As System.Object, e As System.EventArgs)
        Cls.Factura.v_FormaPagoPromocionEspecial = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.tipo = "CTA CTE" And (x.aplicable.ToUpper.Contains("CLIENTE")) And x.moneda_id = 1)
    End Sub

    Private Sub dgvLineas_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvLineas.RowsAdded
        ' Only conciliado invoices are limited by the preprinted paper; all others always keep
        ' Save enabled.
        If CType(Cls.Factura, factura).conciliado Then
            Dim lineas As Integer = 0
            Dim refinanciacion As Boolean = False

            Dim limite As Integer = parametro.GetValor("Cantidad_Lineas_Preimpreso_Conciliado", "10", "Cantidad de lineas de la factura que nos permite colocar en el papel preimpreso")
            For Each fila As DataGridViewRow In dgvLineas.Rows
                If DirectCast(fila.DataBoundItem.Servicio, servicio).tipo = "REFINANCIACION" Then
                    refinanciacion = True
                Else
                    lineas = lineas + 1
                End If
            Next

            ' A refinancing line is not counted, but it takes one slot. With a limit of 10, nine
            ' normal lines plus a refinancing line pass (9 > 9 is false). Ten normal lines plus a
            ' refinancing line are blocked, and eleven normal lines are blocked.
            If (refinanciacion And lineas > limite - 1) Or lineas > limite Then
                btnGuardar.Enabled = False
                lblError.Visible = True
                erpError.SetError(lblError, "Atención!!Se supera el limite de lineas en la factura para la impresion ( limite=" & limite & ")")
            Else
                btnGuardar.Enabled = True
                lblError.Visible = False
                erpError.SetError(lblError, Nothing)
            End If
        Else
            btnGuardar.Enabled = True
        End If

    End Sub

    Private Sub dgvLineas_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvLineas.RowsRemoved
        ' Removal re-checks only for an empty grid; dropping below the limit does not re-enable
        ' Save here.
        If dgvLineas.RowCount = 0 Then
            btnGuardar.Enabled = False
        End If
    End Sub

    Private Sub dgvLineas_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvLineas.DataBindingComplete
        ' For a credit note with no prefactura, payments are first filled by
        ' ActualizarPagosCredito. The binding is then refreshed and the payment total
        ' recalculated.
        If Cls.Factura.tipo_factura = "NOTA DE CREDITO" Then
            'Caso especial nota de credito que completa los pagos
            If Cls.Factura.prefactura_id = 0 Then
                Cls.ActualizarPagosCredito(True, False)
                bgsPagos.ResetBindings(False)
            End If
            bgsPagos.ResetBindings(False)
            CalcularTotalPago()

        End If
        ' Mono raises no RowsAdded for the rows a binding makes, as .NET does; they are taken as added here.
        If dgvLineas.RowCount > 0 Then dgvLineas_RowsAdded(dgvLineas, Nothing)

    End Sub

    Private Sub FrmFacturaCliente_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The shared posnet list is cleared so that the next use does not reuse this form's list.
        ClsEnumerados.Instancia.lst_Posnet = Nothing
    End Sub

    Private Sub FrmFacturaCliente_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Mono validates every child control on Close; a failing Validating must not keep the screen open.
        e.Cancel = False
    End Sub

    Private Sub dgvPago_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgvPago.SelectionChanged
        If (dgvPago.CurrentRow IsNot Nothing) Then
            ' The current payment is read by the binding source's position, which relies on
            ' dgvPago being bound to bgsPagos.
            Cls.Pago = DirectCast(bgsPagos.Item(bgsPagos.Position), pago)
        Else
            Cls.Pago = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Selecting a line updates the current line, and shows the product's first photo in front of
    ''' the grid if it has any. With no photos the picture box is left as it was.
    ''' </summary>
    Private Sub dgvLineas_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgvLineas.SelectionChanged
        If dgvLineas.SelectedRows.Count > 0 Then
            SeleccionarLinea()
            With DirectCast(dgvLineas.CurrentRow.DataBoundItem.Producto, modEntities.producto)
                If .lst_Foto.Count > 0 Then
                    foto.Image = Bytes2Image(.lst_Foto.First.foto)
                    foto.SizeMode = PictureBoxSizeMode.StretchImage
                    foto.Visible = True

                    dgvLineas.SendToBack()
                    foto.BringToFront()
                End If
            End With
        Else
            Cls.FacturaLinea = Nothing
        End If
    End Sub

    Private Sub btnAgregarPago_Click(sender As System.Object, e As System.EventArgs) Handles btnAgregarPago.Click

        With Cls.Pago
            ' Card and current-account payments get an amount from CalcularImportePago plus the
            ' chosen installments. Any other method gets the negated difference, so a difference
            ' of -150 proposes 150.
            If DirectCast(cbxFormaPago.SelectedItem, forma_pago).tipo = "TARJETA" Then
                .forma_pago_id = cbxFormaPago.SelectedValue
                .importe = CalcularImportePago()
                .PagoTarjeta.cuotas = nudCuotas.Value
                ' A coupon of 0 marks this as an original card payment rather than an annulment.
                .PagoTarjeta.cupon = 0
            ElseIf DirectCast(cbxFormaPago.SelectedItem, forma_pago).tipo = "CTA CTE" Then
                .importe = CalcularImportePago()
                .PagoCtaCte.cuotas = nudCuotas.Value
                .PagoCtaCte.vencimiento = Cls.get_LastDay()
            Else
                .importe = Diferencia * -1
            End If

        End With
        '------------------------------------------------
        Dim frm As Form = loadForm(New FrmPago(ClsVariablesSesion.Instancia, Cls.Factura.v_isPreFactura, Cls.Pago.importe, Cls.Pago, dtpFecha.Value, True, nudCuotas.Value, IIf(Cls.Prefactura.Cliente.id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente)), False)

        ' FrmPago receives the prefactura's client when that client's id is positive, otherwise
        ' the invoice's client.
        Dim PagoFormaPago As FrmPago = DirectCast(frm, FrmPago)


        ' VENTA is presented to the payment form as FACTURA; other invoice types are passed
        ' unchanged.
        If Cls.Factura.tipo_factura = "VENTA" Then
            PagoFormaPago.ComprobanteFormaPago = "FACTURA"
        Else
            PagoFormaPago.ComprobanteFormaPago = Cls.Factura.tipo_factura
        End If


        ' An MDI child cannot be shown with ShowDialog, so the parent is removed first.
        frm.MdiParent = Nothing

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The dialog returns the new payment in Tag. It is linked to this invoice, made
            ' current, and appended.
            Dim nPago As pago = frm.Tag
            nPago.Factura = Cls.Factura
            Cls.Pago = nPago
            Cls.Factura.lst_Pago.Add(nPago)

            bgsPagos.ResetBindings(False)

            ' A non-zero remaining difference is turned into an adjustment line before the lines
            ' are refreshed.
            If CalcularDiferencia() <> 0 Then
                AgregarDiferecia()
            End If
            ActualizarLineas(False)
        End If

    End Sub


    ''' <summary>
    ''' Adds one line for the current difference, using the service id taken from the parameter
    ''' (default 1).
    ''' </summary>
    Private Sub AgregarDiferecia()
        If MessageBox.Show("Existe una diferencia de " & CalcularDiferencia() & ". Se agregará en concepto de ajuste", "Atención", MessageBoxButtons.OK) = Windows.Forms.DialogResult.OK Then
            Cls.FacturaLinea = Nothing
            Dim servicio_ajuste As String = parametro.GetValor("SERVICIO_SALDO_VARIABLE_DIFERENCIA", 1, "Se utiliza en belvitix para hace el redondeo en la venta cuando la financiacion no coincide con el importe de los productos que se estan venidiendo")

            Dim serv As New servicio
            serv.FillByservicio(servicio_ajuste, ClsVariablesSesion.Instancia.getConn)
            With Cls.FacturaLinea
                .Factura = Cls.Factura
                .EstadoFila = "N"
                .Servicio = serv
                .descripcion = serv.descripcion
                .precio = CalcularDiferencia()
                .servicio_id = serv.id
                .moneda_id = 1
                .cantidad = 1
                .iva = serv.iva
                ''Tratamiento del iva cuando la factura esta compuesta por distintos ivas
                ''Se agrupan las lineas de la factura por iva
                ''Luego con la agrupacion se toma la mayor sumatoria
                ''Se utliza el iva de ese sumatoria y se aplica al producto que se esta cargando

                Dim grouping = From x In Cls.Factura.lst_FacturaLinea Where x.EstadoFila <> "D" Group x By iva = x.iva, vTipoIvaAdic = x.vTipoIvaAdic Into Group = Group Order By Group.Sum(Function(x) x.v_Subtotal) Descending

                If grouping IsNot Nothing AndAlso grouping.Any Then
                    .iva = grouping.First.iva
                    .vTipoIvaAdic = grouping.First.vTipoIvaAdic
                End If

                Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)
            End With

            ' The grid refresh, total recalculation and partial clear run only when the new line's
            ' service matches the parameter.
            If Cls.FacturaLinea.servicio_id = servicio_ajuste Then
                Cls.ActualizarGrilla(dgvLineas, True)

                CalcularTotalFactura()
                LimpiarFactura(False)
            End If
        End If
    End Sub

    Private Sub btnModificarPago_Click(sender As System.Object, e As System.EventArgs) Handles btnModificarPago.Click
        If Not (dgvPago.CurrentRow Is Nothing) Then
            ' A payment whose invoice is not conciliado, on a conciliado invoice, is an advance;
            ' ModificarAnticipoPago edits it instead of FrmPago.
            If Cls.Factura.conciliado And Not Cls.Pago.Factura.conciliado Then
                ModificarAnticipoPago()
            Else
                If Cls.Pago.Forma_pago.tipo.ToUpper = "TARJETA" Then
                    ' A card payment is locked while another payment's Pago_Tarjeta carries this
                    ' coupon number, meaning it has been annulled.
                    Dim tmpPago As pago = Cls.Factura.lst_Pago.Find(Function(x) x.PagoTarjeta.Pago_Tarjeta.cupon = Cls.Pago.PagoTarjeta.cupon And Not x.PagoTarjeta.Pago_Tarjeta.cupon = 0)
                    If tmpPago IsNot Nothing Then
                        MessageBox.Show("Se ha cargado el cupón número " & tmpPago.PagoTarjeta.cupon & " que anula a este cupón. Debe eliminarlo para poder modificar el cupón original.")
                        Exit Sub
                    End If
                End If

                ' FrmPago opens on the selected payment with its amount in pesos and the whole
                ' payment list.
                Dim frm As Form = loadForm(New FrmPago(ClsVariablesSesion.Instancia, DirectCast(dgvPago.CurrentRow.DataBoundItem, pago), Cls.Factura.v_isPreFactura, DirectCast(dgvPago.CurrentRow.DataBoundItem, pago).ImportePesos, Cls.Factura.lst_Pago, False, False, dtpFecha.Value, True, IIf(Cls.Prefactura.Cliente.id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente), False, Nothing), False)

                frm.MdiParent = Nothing

                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    bgsPagos.ResetBindings(False)
                    ActualizarLineas(False)
                End If
            End If
        End If
    End Sub

    Private Sub btnEliminarPago_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminarPago.Click
        If dgvPago.SelectedRows.Count > 0 Then

            ' For an advance, the matching credit note is also dropped from lstNCAnticipos by id.
            If Cls.Factura.conciliado And Not Cls.Pago.Factura.conciliado Then
                Cls.lstNCAnticipos.Remove(Cls.lstNCAnticipos.Find(Function(x) x.id = Cls.Pago.Factura.id))
            Else
                If Cls.Pago.Forma_pago.tipo.ToUpper = "TARJETA" Then
                    Dim tmpPago As pago = Cls.Factura.lst_Pago.Find(Function(x) x.PagoTarjeta.Pago_Tarjeta.cupon = Cls.Pago.PagoTarjeta.cupon And Not x.PagoTarjeta.Pago_Tarjeta.cupon = 0)
                    If tmpPago IsNot Nothing Then
                        MessageBox.Show("Se ha cargado el cupón número " & tmpPago.PagoTarjeta.cupon & " que anula a este cupón. Debe eliminarlo para poder eliminar el cupón original.")
                        Exit Sub
                    End If
                End If
            End If

            ' The payment removed is the one at the binding position, not necessarily Cls.Pago.
            Cls.Factura.lst_Pago.Remove(DirectCast(bgsPagos.Item(bgsPagos.Position), pago))
            bgsPagos.ResetBindings(False)
            ActualizarLineas(False)
        End If
    End Sub

    Private Sub dgvPago_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvPago.RowsAdded
        ' Each row change recomputes the total. btnAddPago is disabled once a row is added and
        ' re-enabled when one is removed.
        CalcularTotalPago()
        btnAddPago.Enabled = False
    End Sub

    Private Sub dgvPago_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvPago.RowsRemoved
        CalcularTotalPago()
        btnAddPago.Enabled = True
    End Sub

    Private Sub VueltoToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles btnVuelto.Click
        ' The change dialog opens with the absolute difference. This handler is reached only when
        ' the difference is negative (see cmsPagos_Opening).
        Dim frmVuelto As Form = loadForm(New FrmPago(ClsVariablesSesion.Instancia, Math.Abs(CalcularDiferencia), True), False)
        frmVuelto.MdiParent = Nothing

        If frmVuelto.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim p As pago = frmVuelto.Tag
            ' A change payment is forced negative whatever sign the dialog returns, so 50 and -50
            ' both become -50.
            If p.vuelto Then
                p.importe = Math.Abs(p.importe) * -1
            End If
            Cls.Factura.lst_Pago.Add(frmVuelto.Tag)
            bgsPagos.ResetBindings(False)
            ActualizarLineas(False)

        End If
    End Sub

    Private Sub btnAnularCupon_Click(sender As Object, e As System.EventArgs) Handles btnAnularCupon.Click
        Dim selectedpago = Cls.Pago

        ' The prompt proposes the next coupon number. For coupon 120 with amount 500, it proposes
        ' 121 and shows -500.
        Dim frmCupon As New FrmIngresar("Cupón de anulación por " & selectedpago.importe * -1, "Número de Cupón:", selectedpago.PagoTarjeta.cupon + 1, "N", 0, True, True)

        If frmCupon.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A duplicate number shows a message and reopens the prompt recursively until a new
            ' number is given or the prompt is cancelled.
            If Cls.Factura.lst_Pago.Exists(Function(x) x.PagoTarjeta.cupon = frmCupon.Tag) Then
                MessageBox.Show("El número de cupón indicado ya existe. Intente nuevamente.")
                btnAnularCupon_Click(sender, e)
                Exit Sub
            End If

            Dim cupon As pago = selectedpago.Clone
            cupon.PagoTarjeta = selectedpago.PagoTarjeta.Clone
            cupon.importe = selectedpago.importe * -1
            cupon.PagoTarjeta.cupon = frmCupon.Tag
            ' The annulment's Pago_Tarjeta points to the original coupon. The modify and delete
            ' handlers, and this menu, use that link to lock the original.
            cupon.PagoTarjeta.Pago_Tarjeta = selectedpago.PagoTarjeta
            cupon.PagoTarjeta.Lote_ = selectedpago.PagoTarjeta.Lote_

            Cls.Factura.lst_Pago.Add(cupon)

            bgsPagos.ResetBindings(False)
            ActualizarLineas(False)

        End If
    End Sub

    Private Sub cmsPagos_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cmsPagos.Opening
        ' A second payment is refused when one exists and the parameter is "NO", which is its
        ' default.
        If Cls.Factura.lst_Pago.Count > 0 And parametro.GetValor("ACEPTA MAS DE UNA FORMA DE PAGO", "NO", "Especifica si al momento de facturar el cliente se reciben mas de una forma de pago") = "NO" Then
            btnAgregarPago.Enabled = False
        Else
            btnAgregarPago.Enabled = True
        End If

        btnVuelto.Enabled = False
        btnAnularCupon.Visible = False

        If dgvPago.CurrentRow IsNot Nothing Then
            btnAgregarPago.Visible = False
            btnEliminarPago.Enabled = True
            btnModificarPago.Enabled = True

            If CalcularDiferencia() < 0 Then btnVuelto.Enabled = True

            ' Annul is offered only for a non-zero coupon that is not itself an annulment and has
            ' not been annulled by another payment.
            btnAnularCupon.Visible = Cls.Pago.PagoTarjeta.cupon <> 0 And Cls.Pago.PagoTarjeta.Pago_Tarjeta.cupon = 0 And Not Cls.Factura.lst_Pago.Exists(Function(x) x.PagoTarjeta.Pago_Tarjeta.cupon = Cls.Pago.PagoTarjeta.cupon)

        Else
            btnEliminarPago.Enabled = False
            btnModificarPago.Enabled = False
            btnAgregarPago.Visible = True

        End If
    End Sub


End Class
