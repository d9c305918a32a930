' Handles the payment, rounding, installment and stock-lot steps of the customer invoice form,
' plus keyboard shortcuts that move focus between its fields. Payments are built in Cls.Pago,
' confirmed in FrmPago or a FrmIngresar dialog, and then added to Cls.Factura.lst_Pago. Most edits
' to invoice lines go through Cls.Factura.lst_FacturaLinea and then call ActualizarLineas(False)
' to rebuild the grid. Totals are recalculated after each change through CalcularTotalFactura,
' CalcularDiferencia and CalcularPrecioFinal. The number of installments in nudCuotas feeds into
' both the payment amount and the final price.
Imports modEntities
Imports modFunciones
Imports modEstilos
Imports modPermisos
Imports modRecursos
Imports modSiut
Imports modStock
Imports modTesoreria

Partial Public Class FrmFacturaCliente
    Inherits Form

    ''' <summary>
    ''' Lets the user change how much of a customer advance is used, capped at the advance's gross
    ''' value. It only acts when the current payment's invoice is one of the credit notes in
    ''' lstNCAnticipos.
    ''' </summary>
    Private Sub ModificarAnticipoPago()
        Dim fCredito = Cls.lstNCAnticipos.Find(Function(x) x.id = Cls.Pago.Factura.id)
        If fCredito IsNot Nothing Then
            Dim fcLinea = fCredito.lst_FacturaLinea.First

            ' The cap is the first line's net price grossed up by its VAT and rounded to cents.
            ' For example, precio 100 with iva 21 gives 100 × 121 / 100 = 121.00.
            Dim fcOrigen As Decimal = Math.Round(fcLinea.precio * (100 + fcLinea.iva) / 100, 2)

            Dim dialog As New FrmIngresar("Utilizar anticipos del cliente por un total de $" & fcOrigen, "Importe", Cls.Pago.importe, "D", 0, True, True)
            If dialog.ShowDialog = DialogResult.OK Then
                Dim dblImporte As Decimal = dialog.Tag

                ' An amount above the cap reopens the same dialog by recursion. This repeats until
                ' the user enters an amount within the cap or cancels.
                If dblImporte > fcOrigen Then
                    ModificarAnticipoPago()
                Else
                    Cls.Pago.importe = dblImporte
                    bgsPagos.ResetBindings(False)
                    CalcularTotalFactura()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the photo simply hides it.
    ''' </summary>
    Private Sub foto_Click(sender As Object, e As EventArgs) Handles foto.Click
        foto.Visible = False
    End Sub

    ''' <summary>
    ''' Adds an invoice line for the rounding-adjustment service. It only runs when the grid has a
    ''' current row, and it offers the current difference as the default amount.
    ''' </summary>
    Private Sub AgregarRedondeoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnAgregarRedondeo.Click
        If dgvLineas.CurrentRow IsNot Nothing Then
            Dim dlgRedondeo As New FrmIngresar("Ingrese el importe para redondeo", "Redondear", CalcularDiferencia(), "D", 1, True, True)
            If dlgRedondeo.ShowDialog = DialogResult.OK Then
                ' The service id is read from the SERVICIO_REDONDEO parameter, with a default of
                ' "9".
                Dim idServicioRedondeo As Integer = parametro.GetValor("SERVICIO_REDONDEO", "9", "Servicio ajuste por redondeo")
                ' Cls.FacturaLinea is cleared first so the With block fills the line the property
                ' yields after the reset, not the previously selected line.
                Cls.FacturaLinea = Nothing
                With Cls.FacturaLinea
                    ' The rounding amount is recorded as a bonification on the new line, not as
                    ' its price.
                    .bonificacion += dlgRedondeo.Tag
                    .servicio_id = idServicioRedondeo
                    .cantidad = 1
                    ' Currency 1 is the id that CalcularImportePago treats as needing no
                    ' conversion.
                    .moneda_id = 1
                    .descripcion = .Servicio.descripcion
                End With
                Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)
                ActualizarLineas(False)
                ' Marks that a rounding line has been added to this invoice.
                Redondeo = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Installments multiply the payment amount in CalcularImportePago, so any change to them
    ''' recomputes both totals.
    ''' </summary>
    Private Sub nudCuotas_ValueChanged(sender As Object, e As EventArgs) Handles nudCuotas.ValueChanged
        CalcularTotalFactura()
        CalcularPrecioFinal()
    End Sub

    Private Sub btnRefinanciacion_Click(sender As Object, e As EventArgs) Handles btnRefinanciacion.Click
        Dim dlg As Form
        ' Type "X" invoices take the customer from the pre-invoice and always pass True as the
        ' last argument. Other types use the invoice's customer and its conciliado flag.
        If cbxTipo.Text <> "X" Then
            dlg = New DlgCuotasCliente(ClsVariablesSesion.Instancia, Cls.Factura.Cliente, ClsCob.lst_LibroDiarioBlack, True, False, False, Cls.Factura.conciliado)
        Else
            dlg = New DlgCuotasCliente(ClsVariablesSesion.Instancia, Cls.Prefactura.Cliente, ClsCob.lst_LibroDiarioBlack, True, False, False, True)
        End If

        If dlg.ShowDialog = DialogResult.OK Then
            ClsCob.Factura = Cls.Factura
            ' Appends a refinancing note on a new line, or sets the note when the observation box
            ' is empty.
            If txtObservacion.Text.Length <> 0 Then
                txtObservacion.Text += vbNewLine + "Factura Refinanciada."
            Else
                txtObservacion.Text = "Factura Refinanciada."
            End If
            ' The installments chosen in the dialog arrive in dlg.Tag and are added to the invoice
            ' through ClsCob, which was given the invoice just above.
            ClsCob.AgregarCuotasAFactura(dlg.Tag, Cls.FacturaLinea)
            ActualizarLineas(False)
        End If
    End Sub

    Private Sub dtpFecha_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dtpFecha.KeyPress
        ' Enter is swallowed and turned into a Tab, so the user moves to the next field instead of
        ' triggering the form's default action. The other KeyPress handlers below repeat this
        ' pattern.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub cbxTipo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbxTipo.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub txtLegajo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLegajo.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub cbxDeposito_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbxDeposito.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub nudCuotas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles nudCuotas.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub txtMonto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMonto.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        Else
            ' Any key other than Enter is passed through FuncUtiles.contDecimal, and the character
            ' it returns replaces the typed one.
            e.KeyChar = FuncUtiles.contDecimal(txtMonto, e.KeyChar, False, 2)
        End If
    End Sub

    Private Sub cbxFormaPago_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbxFormaPago.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        ElseIf e.KeyChar = "t" Then
            If dgvPago.RowCount = 0 AndAlso IsNumeric(txtMonto.Text) Then
                If ClsEnumerados.Instancia.Formas_Pago.Exists(Function(f) f.aplicable.ToLower.Contains("cliente") And f.tipo = "TARJETA" And f.hasAdicional("comprobante", "FACTURA")) Then
                    ' Clears the current payment so the With block fills the one Cls.Pago yields
                    ' afterwards.
                    Cls.Pago = Nothing
                    With Cls.Pago
                        .Forma_pago = ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.aplicable.ToLower.Contains("cliente") And f.tipo = "TARJETA" And f.hasAdicional("comprobante", "FACTURA"))
                        .forma_pago_id = .Forma_pago.id
                        .importe = CalcularImportePago()
                        .PagoTarjeta.cuotas = nudCuotas.Value
                        .PagoTarjeta.cupon = 0
                    End With
                    ' Reuses the add-payment handler with no sender or event arguments.
                    btnAgregarPago_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on the seller list jumps straight to the product code field.
    ''' </summary>
    Private Sub cbxVendedor_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxVendedor.KeyDown
        If e.KeyValue = Keys.Enter Then
            e.Handled = True
            txtCodigoProducto.Focus()
        End If
    End Sub

    Private Sub nudCuotas_Enter(sender As Object, e As EventArgs) Handles nudCuotas.Enter
        ' Selects the whole displayed value so a typed digit replaces it.
        nudCuotas.Select(0, nudCuotas.Value.ToString.Length)
    End Sub

    Private Sub cbxFormaPago_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxFormaPago.SelectedIndexChanged
        If DirectCast(cbxFormaPago.SelectedItem, forma_pago) IsNot Nothing Then

            ' Only current-account ("CTA CTE") payments use installments. For other methods the
            ' count is forced back to 1 so CalcularImportePago does not multiply by a stale value.
            If DirectCast(cbxFormaPago.SelectedItem, forma_pago).tipo = "CTA CTE" Then
                pnlCuotas.Visible = True
                CalcularPrecioFinal()
            Else
                nudCuotas.Value = 1
                pnlCuotas.Visible = False
            End If
        End If
    End Sub

    Private Sub cbxVendedor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxVendedor.SelectedIndexChanged
        'Seleccionamos vendedor
        With cbxDeposito
            ' The display and value members are set before any data source is assigned.
            .DisplayMember = "v_NombreDesc"
            .ValueMember = "id"
        End With
        If DirectCast(cbxVendedor.SelectedItem, usuario_sucursal) IsNot Nothing AndAlso cbxVendedor.Items.Count > 0 Then
            With DirectCast(cbxVendedor.SelectedItem, usuario_sucursal)
                '------------------- Cargamos los depósitos por los cuales podra salir mercadería

                Dim lstDepositos As New List(Of deposito)

                ' When deposit permissions are filtered, the branch deposits are narrowed by
                ' permisoDeposito for the seller's user. Otherwise the list holds the user's own
                ' deposits in the session's branch.
                filtrarPermisoDeposito = deposito_entidad.FiltrarPermisoDepositos(permisoDeposito)
                If filtrarPermisoDeposito Then
                    lstDepositos = deposito_entidad.DepositosFiltrados(ClsEnumerados.Instancia.lst_DepositoSucursal, permisoDeposito, .usuario_id)
                Else
                    lstDepositos = .Usuario.lst_DepositoEntidad.Where(Function(de) de.Deposito.Sector.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id).Select(Function(de) de.Deposito).ToList
                End If

                cbxDeposito.DataSource = lstDepositos

                ' The deposit list is only enabled here, and only when the user has more than one
                ' deposit entity.
                If .Usuario.lst_DepositoEntidad.Count > 1 Then cbxDeposito.Enabled = True

                ' Lines can only be edited when at least one deposit is available to take goods
                ' out of.
                gbxLineas.Enabled = (cbxDeposito.Items.Count <> 0)
            End With
            btnBuscarProducto.Enabled = True
        Else
            btnBuscarProducto.Enabled = False
            cbxDeposito.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the per-installment amount times the number of installments. For example, 100 in
    ''' pesos with 3 installments gives 300. When the chosen method is in another currency, the
    ''' amount is first converted with the currency's CotizarDePeso and rounded to 2 decimals.
    ''' Callers must ensure txtMonto holds a number.
    ''' </summary>
    Private Function CalcularImportePago()
        If cbxFormaPago.SelectedItem IsNot Nothing AndAlso CType(cbxFormaPago.SelectedItem, forma_pago).moneda_id <> 1 Then
            Return nudCuotas.Value * Math.Round(CType(cbxFormaPago.SelectedItem, forma_pago).Moneda.CotizarDePeso(txtMonto.Text), 2)
        Else
            Return nudCuotas.Value * CDec(txtMonto.Text)
        End If
    End Function

    Private Sub btnAddPago_Click(sender As Object, e As EventArgs) Handles btnAddPago.Click
        If IsNumeric(txtMonto.Text) Then
            With Cls.Pago
                .forma_pago_id = cbxFormaPago.SelectedValue
                If CType(cbxFormaPago.SelectedItem, forma_pago).tipo = "CTA CTE" Then
                    .importe = CalcularImportePago()
                    .PagoCtaCte.cuotas = nudCuotas.Value
                Else
                    ' Non-current-account payments default to the outstanding difference with its
                    ' sign flipped. For example, a Diferencia of -500 proposes a payment of 500.
                    .importe = Diferencia * -1
                End If
            End With
            ' The payer is the pre-invoice customer when it has an id above zero, otherwise the
            ' invoice customer.
            Dim dlg As Form = ClsPermisos.loadForm(New FrmPago(ClsVariablesSesion.Instancia, Cls.Factura.v_isPreFactura, Cls.Pago.importe, Cls.Pago, dtpFecha.Value, True, nudCuotas.Value, IIf(Cls.Prefactura.Cliente.id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente)), False)
            dlg.MdiParent = Nothing
            If dlg.ShowDialog = DialogResult.OK Then
                Dim p As pago = dlg.Tag
                p.Factura = Cls.Factura
                Cls.Factura.lst_Pago.Add(p)
                bgsPagos.ResetBindings(False)
                ' When some difference remains and the parameter says only one payment method is
                ' accepted, AgregarDiferecia handles the remainder.
                If CalcularDiferencia() <> 0 And parametro.GetValor("ACEPTA MAS DE UNA FORMA DE PAGO", "NO", "Especifica si al momento de facturar al cliente se reciben mas de una forma de pago").ToUpper = "NO" Then
                    AgregarDiferecia()
                End If
                ' Interest is applied for current account first and then for card, after the new
                ' payment is in the list.
                Cls.AplicarInteresesCtaCte()
                Cls.AplicarInteresesTarjeta()
            End If
        End If
    End Sub

    Dim WithEvents FrmUbica As Form
    Private Sub btnUbicacion_Click(sender As Object, e As EventArgs) Handles btnUbicacion.Click
        If cbxDeposito.SelectedItem IsNot Nothing Then
            ' The SIUT credentials come from private system parameters.
            Dim user = parametro.GetValor("USUARIO_SIUT", "SIUT_USER_PLACEHOLDER", "Nombre de usuario del Siut", ClsEnumerados.Acceso.Privado, "SISTEMA")
            Dim pass = parametro.GetValor("CLAVE_SIUT", "SIUT_PASSWORD_PLACEHOLDER", "Nombre de usuario del Siut", ClsEnumerados.Acceso.Privado, "SISTEMA")
            FrmUbica = New FrmUbicacionVehiculo(DirectCast(cbxDeposito.SelectedItem, deposito).nro_deposito, user, pass)
            FrmUbica.TopMost = True
            ' Places the tracking window 100 pixels to the left of this form's right edge,
            ' overlapping it.
            FrmUbica.Left = Me.Right - 100
            FrmUbica.Show()
            AddHandler FrmUbica.FormClosed, AddressOf FrmUbica_FormClosed
        End If
    End Sub

    ''' <summary>
    ''' The location window returns its point in Tag. It is stored as a new customer branch only
    ''' when the customer has no branches yet, so existing branches are never overwritten.
    ''' </summary>
    Private Sub FrmUbica_FormClosed(sender As Object, e As FormClosedEventArgs) Handles FrmUbica.FormClosed
        If FrmUbica.Tag IsNot Nothing Then
            Dim clienteSucursal As New cliente_sucursal
            clienteSucursal.punto = FrmUbica.Tag
            If Cls.Factura.Cliente.lst_Cliente_sucursal.Count = 0 Then
                Cls.Factura.Cliente.lst_Cliente_sucursal.Add(clienteSucursal)
            End If
        End If
    End Sub

    Private Sub btnVerAgrupacion_Click(sender As Object, e As EventArgs) Handles btnVerAgrupacion.Click
        ' Only a click on the button itself opens or closes the stock detail window. Calls with
        ' any other sender just refresh it if it is already open.
        If sender Is btnVerAgrupacion AndAlso DlgVerAgrupacion IsNot Nothing AndAlso DlgVerAgrupacion.Visible Then
            DlgVerAgrupacion.Close()
            DlgVerAgrupacion = Nothing
        Else
            'Si el detalle de stock no está abierto, se abre
            If (DlgVerAgrupacion Is Nothing OrElse Not DlgVerAgrupacion.Visible) And sender Is btnVerAgrupacion Then
                DlgVerAgrupacion = New DlgProductoStkDetalle(True, 0, False)
                DlgVerAgrupacion.Show()
            End If
        End If
        If DlgVerAgrupacion IsNot Nothing AndAlso DlgVerAgrupacion.Visible Then
            ' The window shows the lots of the single selected row, or is cleared when zero or
            ' several rows are selected.
            If dgvLineas.SelectedRows.Count = 1 Then
                Dim lstProductoStk As List(Of producto_stk) = ListaProductoStk()
                DlgVerAgrupacion.CargarListaProductoStk(lstProductoStk, False)
            Else
                DlgVerAgrupacion.CargarListaProductoStk(Nothing, False)
            End If
        End If
    End Sub

    Private Sub btnBuscarStockActual_Click(sender As Object, e As EventArgs) Handles btnBuscarStockActual.Click
        If dgvLineas.CurrentRow IsNot Nothing Then
            ' The grid row groups several invoice lines of one product. These are the lines whose
            ' stock lots can be changed.
            Dim lstFl As List(Of factura_linea) = dgvLineas.CurrentRow.DataBoundItem.lstFacturaLinea
            If lstFl IsNot Nothing AndAlso lstFl.Count <> 0 Then
                Dim clsProductoStk As New ClsProductoStkExt,
                    lstDepId As New List(Of Integer)
                For Each linea As factura_linea In lstFl
                    ' Lines linked to a pre-invoice line take the deposit from that line. Other
                    ' lines take it from their stock lot.
                    If linea.vNPPrefacturaLinea.id > 0 Then
                        lstDepId.Add(linea.vNPPrefacturaLinea.deposito_id)
                    Else
                        lstDepId.Add(linea.Producto_stk.v_deposito_id)
                    End If
                Next

                lstDepId = lstDepId.Distinct.ToList

                Dim lstExistMostrar As New List(Of producto_stk)
                For Each depId As Integer In lstDepId
                    lstExistMostrar.AddRange(clsProductoStk.getStockActualProducto(dgvLineas.CurrentRow.DataBoundItem.producto_id, depId))
                Next

                ' Lots already used by the row's lines are left out, so only other available lots
                ' are offered.
                lstExistMostrar.RemoveAll(Function(x) lstFl.Exists(Function(f) f.producto_stk_id = x.id))

                If lstExistMostrar.Count > 0 Then

                    Dim cantidad = dgvLineas.CurrentRow.DataBoundItem.cant
                    Dim dlg As New DlgProductoStkDetalle(lstExistMostrar, cantidad, False)
                    Dim lstProductoStkDef As List(Of producto_stk) = dgvLineas.CurrentRow.DataBoundItem.lstProductoStk
                    dlg.ProductosStkSeleccionarPorDefecto(lstProductoStkDef)
                    dlg.MdiParent = Nothing
                    If dlg.ShowDialog = DialogResult.OK Then
                        Dim lstPS As List(Of producto_stk) = dlg.Tag

                        Dim cantAQuitar = 0,
                            cantQuitadas = 0,
                            cantAgregadas = 0
                        ' Lines whose lot was not chosen are removed, but only if their lot's
                        ' deposit is one of those searched.
                        For Each fl In lstFl.Where(Function(x) Not lstPS.Exists(Function(p) p.id = x.producto_stk_id)).ToList
                            If lstDepId.Contains(fl.Producto_stk.v_deposito_id) Then
                                Cls.Factura.lst_FacturaLinea.Remove(fl)
                                cantQuitadas += 1
                            End If
                        Next

                        ' Each newly chosen lot not yet on the invoice gets a clone of the row's
                        ' first line, pointed at that lot and at this invoice.
                        For Each prod In lstPS.Where(Function(p) Not Cls.Factura.lst_FacturaLinea.Exists(Function(fl) fl.producto_stk_id = p.id)).ToList
                            Dim newFl As factura_linea = lstFl.First.Clone
                            newFl.producto_stk_id = prod.id
                            newFl.Producto_stk = prod
                            newFl.Factura = Cls.Factura
                            Cls.Factura.lst_FacturaLinea.Add(newFl)
                            cantAgregadas += 1
                        Next
                        ' Counts lines, not quantities. Each removed line counts as one unit.
                        ' Example: 3 lines removed and 1 new lot added reports 2 units dropped.
                        cantAQuitar = cantQuitadas - cantAgregadas
                        If cantAQuitar > 0 Then
                            MessageBox.Show("Se quitaron " & cantAQuitar & " unidades porque no indicó el stock.")
                        End If
                        ActualizarLineas(False)
                    End If
                Else
                    MessageBox.Show("No se encontró stock disponible en el depósito de origen.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the current selection through SeleccionarLinea and then returns the stock lots of
    ''' the current row's lines. Lines without a lot (producto_stk_id of 0 or less) are skipped.
    ''' </summary>
    Private Function ListaProductoStk() As List(Of producto_stk)
        SeleccionarLinea()
        Return CType(dgvLineas.CurrentRow.DataBoundItem.lstFacturaLinea, List(Of factura_linea)).FindAll(Function(x) x.producto_stk_id > 0).Select(Function(x) x.Producto_stk).ToList
    End Function

    Private Sub FrmFacturaCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F3 shows the search control.
        If e.KeyCode = Keys.F3 Then
            ucBuscador.Visible = True
        End If
    End Sub

    Private Sub btnModificarPrecio_Click(sender As Object, e As EventArgs) Handles btnModificarPrecio.Click
        ' Needs exactly one selected row and the MODIFICAR_PRECIO_FACTURA permission.
        If dgvLineas.SelectedRows.Count = 1 AndAlso ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR_PRECIO_FACTURA", True, "", "Creado dinamicamente, agregar descripcion") Then
            SeleccionarLinea()
            Dim dlg As New FrmIngresar("Modificar precio de " & Cls.FacturaLinea.descripcion, "Importe", Cls.FacturaLinea.precio, "D", 0, True, True)
            ' The style is applied through a Form-typed reference and then assigned back to the
            ' dialog variable.
            Dim dlgf As Form = dlg
            ClsEstilo.AplicarEstilo(dlgf, ClsVariablesSesion.Instancia)
            dlg = dlgf
            If dlg.ShowDialog = DialogResult.OK Then
                Dim cantidad As Decimal = CType(dgvLineas.CurrentRow.Cells(colCantidad.Index).Value, Decimal)
                Dim tipoNumerico = GetTipoNumericoFacturaLinea(Nothing)
                Dim npProductoExistencia As New npProductoExistencia With {.producto_id = Cls.FacturaLinea.producto_id, .deposito_id = Cls.FacturaLinea.deposito_id, .cantidad = cantidad}
                Dim aModificar As Decimal
                ' With more than one unit, the user chooses how many units get the new price. With
                ' exactly 1 that unit is used directly.
                If cantidad <> 1 Then
                    aModificar = ClsProductoExistencia.SolicitarCantidades(npProductoExistencia, tipoNumerico, True, cantidad, "Indique a qué cantidad aplicar el nuevo importe:")
                Else
                    aModificar = cantidad
                End If

                If aModificar <> 0 Then
                    Dim lineas As List(Of factura_linea) = CType(dgvLineas.CurrentRow.Cells(colLstLineas.Index).Value, List(Of factura_linea))
                    ' Walks the row's lines, setting the price until the chosen quantity is
                    ' covered. A line larger than what remains is split, and the excess goes to a
                    ' new clone marked "N" that keeps the old price. For example, lines of 5 and 3
                    ' with 6 to change: the first line takes the price and 1 remains, then the 3
                    ' is split into 1 repriced and 2 unchanged.
                    While aModificar > 0 AndAlso lineas.Any
                        Dim linea As factura_linea = lineas.First
                        If linea.cantidad > aModificar Then
                            Dim nLinea = linea.Clone
                            nLinea.EstadoFila = "N"
                            nLinea.cantidad = linea.cantidad - aModificar
                            linea.cantidad = aModificar
                            Cls.Factura.lst_FacturaLinea.Add(nLinea)
                        End If
                        linea.precio = dlg.Tag
                        aModificar -= linea.cantidad
                        ' Each processed line is dropped from lineas so the next pass takes the
                        ' following one.
                        lineas.Remove(linea)
                    End While

                    ActualizarLineas(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validation fails when the invoice has no customer (id of zero or less). In that case an
    ''' error is shown on the button and the focus change is cancelled. e may be Nothing when the
    ''' handler is called directly.
    ''' </summary>
    Private Sub btnModificarCliente_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles btnModificarCliente.Validating
        erpError.SetError(sender, Nothing)
        Dim mensaje = ""
        If Cls.Factura.Cliente.id > 0 Then
            erpError.SetError(btnModificarCliente, Nothing)
        Else
            mensaje = "Debe indicar un cliente"
            erpError.SetError(btnModificarCliente, mensaje)
            If e IsNot Nothing Then e.Cancel = True
        End If
    End Sub
End Class
