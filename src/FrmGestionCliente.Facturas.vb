' Drives the sales tab of the client management form: the invoice grid's context menu, the dialogs
' launched from it, and the prefactura (pre-invoice) grid with its detail lines. Nearly every
' action reads the factura bound to the current row of dgvFacturas, and edits that persist go
' through the form-level Cls object or a fresh ClsFacturaVta. After a dialog returns OK, the
' handlers call BuscarVentas and RefrescarSaldo so the grid and the balance show the stored
' result. The menu's Opening handler must run before a convenio change can be picked, because it
' is what builds that submenu.
Imports modEntities
Imports MySql.Data.MySqlClient
Imports modFunciones
Imports modEntidad
Imports modVentas
Imports modCuentas
Imports modTesoreria
Imports modCompras
Imports modPermisos
Imports modStock
Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every item starts disabled, then each is re-enabled only when its conditions hold, so
    ''' nothing stays enabled from a row chosen earlier. Most options need exactly one selected row;
    ''' with zero or several rows, only the two account buttons below can turn on.
    ''' </summary>
    Private Sub cmsCompras_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsFacturas.Opening
        For Each tsi As ToolStripItem In cmsFacturas.Items
            tsi.Enabled = False
        Next
        ' SelectedRows.Count is an Integer here, so it converts to Boolean: 0 gives False, and any
        ' other count gives True.
        Me.btnVerCuentaComprobante.Enabled = dgvFacturas.SelectedRows.Count
        Me.btnVerCuentaComprobantesN.Enabled = dgvFacturas.SelectedRows.Count
        If dgvFacturas.SelectedRows.Count = 1 Then
            ' This checks the factura held by ClsFacVta, not the grid row. The option turns on
            ' when any of its payments uses a "CTA CTE" form of payment.
            Me.MostrarLosMesesSiguientesToolStripMenuItem.Enabled = ClsFacVta.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.tipo = "CTA CTE")
            Me.ModificarVendedorToolStripMenuItem.Enabled = True
            Dim vb_TieneDerEF As Boolean = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ELIMINAR FACTURA", False, "", "Creado dinamicamente, agregar descripcion")
            Me.btnEliminarFactura.Visible = vb_TieneDerEF
            ' Deleting needs all three conditions: the permission, a point of sale that is not
            ' fiscal, and an invoice from the session's own branch (sucursal).
            Me.btnEliminarFactura.Enabled = vb_TieneDerEF AndAlso Not CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).Pto_vta.vEsFiscal And (ClsVariablesSesion.Instancia.Sucursal.id = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).sucursal_id)
            '#Facturas
            If CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).anulado = 0 Then
                Me.btnAnularFactura.Enabled = True
                Me.btnModifLegajo.Enabled = True
                Me.btnReasiento.Enabled = True
                Me.btnImprimirRemito.Enabled = True
                Me.btnImprimirRemitoSinValor.Enabled = True
                Me.btnImprimirRemitoFactura.Enabled = True
                ' Printing the invoice is offered only for conciliado invoices that are not
                ' annulled.
                If CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).conciliado Then Me.btnImprimirFactura.Enabled = True
                If CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).tipo_factura = "VENTA" And CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).anulado = 0 Then
                    Dim f As factura = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura)
                    Dim nnc As String = ""
                    ' The credit-note button depends on v_PuedeHacerseNC. The string it fills in
                    ' nnc is not used here.
                    If f.v_PuedeHacerseNC(nnc) Then
                        Me.btnNotaCredito.Enabled = True
                    End If
                End If
                ' Credit note by concept and debit note use the same rule: a VENTA invoice that is
                ' not annulled.
                Me.btnNotaDeCréditoPorConcepto.Enabled = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).tipo_factura = "VENTA" And CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).anulado = 0
                Me.btnNotaDeDébito.Enabled = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).tipo_factura = "VENTA" And CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).anulado = 0
                If CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).vTieneCuotasDebitadas Then Me.btnRevertirCuotas.Enabled = True
            End If
            '#Pago Ctacte
            If CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).anulado = 0 And CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).lst_Pago.Count > 0 _
                AndAlso CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).lst_Pago.First.Forma_pago.aplicable = "CLIENTE" _
                AndAlso CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).lst_Pago.First.Forma_pago.getAdicional("nro_tarjeta") = "SI" Then
                ' The menu text shows the card number stored in the first payment, so the user
                ' sees it before changing it. The Count > 0 test above short-circuits before First
                ' is touched on an empty list.
                Me.btnModificarTarjeta.Text = "Modificar Nro. Tarjeta (" & CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).lst_Pago.First.PagoCtaCte.comprobante & ")"
                Me.btnModificarTarjeta.Enabled = True
            End If
            Me.ModificarFechaToolStripMenuItem.Enabled = True
            Dim fac As factura = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura)
            ' The convenio can be changed only with the permission, in a state other than ANULADA
            ' or FINALIZADA, and with a positive amount still in cuenta corriente.
            If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR_CONVENIO", False, "", "Creado dinamicamente, agregar descripcion") _
                    AndAlso fac.v_Estado <> "ANULADA" And fac.v_Estado <> "FINALIZADA" AndAlso fac.v_TotalEnCtaCte > 0 Then
                Me.btnModificarConvenio.Enabled = True
                ArmarOpcionesFormaPago(True)
            Else
                ' Calling with False clears the submenu, so entries built for an earlier row are
                ' not offered for this one.
                ArmarOpcionesFormaPago(False)
            End If
            ' If the parameter is missing, "SI" is the default. ToUpper makes the test
            ' case-insensitive, so "si" also counts.
            If parametro.GetValor("CHEQUERA_USA", "SI", "Indica si el cliente imprime chequeras").ToUpper = "SI" Then
                Me.btnImprimirChequera.Visible = True
                Me.btnImprimirChequera.Enabled = True
            Else
                Me.btnImprimirChequera.Visible = False
            End If

            Me.ModificarNumeroDeFacturaToolStripMenuItem.Visible = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR NRO FACTURA VENTA", False, "", "Creado dinamicamente, agregar descripcion")
            ' Visibility follows the permission, but Enabled is always set to True for a single
            ' selection.
            Me.ModificarNumeroDeFacturaToolStripMenuItem.Enabled = True
            Me.btnModificarFormaPago.Enabled = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR PAGOS FACTURA VENTA", False, "", "Creado dinamicamente, agregar descripcion")
            Me.btnModificarFormaPago.Visible = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR PAGOS FACTURA VENTA", False, "", "Creado dinamicamente, agregar descripcion")
            Me.btnModificarTipoFactura.Enabled = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR TIPO FACTURA VENTA", False, "", "Creado dinamicamente, agregar descripcion")
            Me.UnificarConvenioToolStripMenuItem.Enabled = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "UNIFICAR CONVENIO", False, "", "Creado dinamicamente, agregar descripcion")
            ' Reasiento was enabled above for invoices that are not annulled, but only superusers
            ' can see it.
            Me.btnReasiento.Visible = ClsVariablesSesion.Instancia.Usuario.superusuario
            Me.btnModificarObservaciones.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills the Modificar Convenio submenu with one entry per client CTA CTE form of payment that
    ''' has the adicional "comprobante" = "FACTURA", sorted by orden. The armar argument is
    ''' converted with CBool, and False only clears the list.
    ''' </summary>
    Private Sub ArmarOpcionesFormaPago(ByVal armar As Object)
        Dim lstFps As List(Of forma_pago)
        If CBool(armar) Then
            ' Clearing first keeps repeated openings of the menu from adding the same forms of
            ' payment twice.
            Me.btnModificarConvenio.DropDownItems.Clear()
            lstFps = ClsEnumerados.Instancia.lstFormasPagoSesion.Where(Function(f As forma_pago) _
                f.aplicable = "CLIENTE" And f.tipo = "CTA CTE" And f.hasAdicional("comprobante", "FACTURA")).OrderBy(Function(f) f.orden).ToList
            If lstFps.Count Then
                For Each lfp As forma_pago In lstFps
                    Dim tsmiFormaPago As New ToolStripMenuItem
                    tsmiFormaPago.Text = lfp.nombre
                    ' The forma_pago is kept in Tag, so the one shared ModificarConvenio handler
                    ' can tell which entry was clicked.
                    tsmiFormaPago.Tag = lfp
                    tsmiFormaPago.Image = My.Resources.gastos
                    AddHandler tsmiFormaPago.Click, AddressOf ModificarConvenio
                    Me.btnModificarConvenio.DropDownItems.Add(tsmiFormaPago)
                Next
            End If
        Else
            Me.btnModificarConvenio.DropDownItems.Clear()
        End If
    End Sub
#Region "Botones Factura"
    Private Sub btnNotaCredito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotaCredito.Click
        If Me.dgvFacturas.SelectedRows.Count > 0 Then
            ' The dialog gets a clone, so edits made in it do not reach the object bound to the
            ' grid row unless the grid is reloaded.
            Dim fac As factura = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).Clone
            Dim f As Form = ClsPermisos.loadForm(New FrmFacturaCliente(fac, fac.conciliado), True)
            ' The form is detached from any MDI parent because a child of an MDI parent cannot be
            ' shown with ShowDialog.
            f.MdiParent = Nothing
            Dim d As DialogResult = f.ShowDialog()
            If d = DialogResult.OK Then
                Me.BuscarVentas()
                Me.RefrescarSaldo()
                ' Calling the selection handler directly refreshes the panels that depend on the
                ' selected invoice, after the reload.
                dgvFacturas_SelectionChanged(Nothing, Nothing)
            End If
        End If
    End Sub
    Private Sub btnNotaDeCréditoPorConcepto_Click(sender As Object, e As EventArgs) Handles btnNotaDeCréditoPorConcepto.Click
        Dim f As New Form
        Dim fac As factura = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).Clone
        ' The "CREDITO" and "DEBITO" handlers differ in the note type and in the last Boolean
        ' passed to FrmNotaCD. Both work on a clone of the selected invoice.
        f = ClsPermisos.loadForm(New modVentas.FrmNotaCD("CREDITO", fac, fac.conciliado, ClsVariablesSesion.Instancia, False), True)
        Dim d As DialogResult = f.ShowDialog()
        If d = DialogResult.OK Then
            Me.BuscarVentas()
            Me.RefrescarSaldo()
        End If
    End Sub
    Private Sub btnNotaDeDébito_Click(sender As Object, e As EventArgs) Handles btnNotaDeDébito.Click
        Dim f As New Form
        Dim fac As factura = CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura).Clone
        f = ClsPermisos.loadForm(New modVentas.FrmNotaCD("DEBITO", fac, fac.conciliado, ClsVariablesSesion.Instancia, True), True)
        Dim d As DialogResult = f.ShowDialog()
        If d = DialogResult.OK Then
            Me.BuscarVentas()
            Me.RefrescarSaldo()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Escape closes the form from any tab. F2 and F3 act only on the Ventas tab, and only when
    ''' their buttons are visible, so the shortcuts follow the same visibility as the toolbar.
    ''' </summary>
    Private Sub FrmGestionCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If
        If tabGestion.SelectedTab.Name = tbpVentas.Name Then
            If e.KeyCode = Keys.F2 And btnAgregarFactura.Visible Then btnAgregarFactura_Click(Nothing, Nothing) : Exit Sub
            If e.KeyCode = Keys.F3 And btnAgregarPrefactura.Visible Then btnAgregarPrefactura_Click(Nothing, Nothing) : Exit Sub
        End If
    End Sub
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btnPrefactura.Click
        btnAgregarPrefactura_Click(sender, e)
    End Sub
#Region "Pestaña Ventas"
    Private Sub dgvFacturas_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFacturas.CellDoubleClick
        ' The detail panel toggles only for a single selection with at least one line loaded.
        ' RowCount converts to Boolean, so 0 lines means no toggle.
        If Me.dgvFacturas.SelectedRows.Count = 1 And Me.dgvFacturaLineas.RowCount Then
            Me.splitVentas.Panel2Collapsed = Not Me.splitVentas.Panel2Collapsed
        End If
    End Sub
    Private Sub dgvPrefactura_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPrefactura.CellDoubleClick
        If Me.dgvPrefactura.SelectedRows.Count = 1 Then
            Me.splitPrefactura.Panel2Collapsed = Not Me.splitPrefactura.Panel2Collapsed
            ' Lines load only when the panel expands, not when it collapses.
            If Me.splitPrefactura.Panel2Collapsed = False Then MostrarLineasPrefactura()
        End If
    End Sub
    ''' <summary>
    ''' Shows the lines of the current prefactura by loading it into a new ClsFacturaVta and turning
    ''' it into invoice form, so the grid uses the same layout as real invoices. The title is reset
    ''' first, so no old number remains when there is no current row.
    ''' </summary>
    Private Sub MostrarLineasPrefactura()
        Me.gbxPrefacturaLinea.Text = "Detalle Prefactura"
        If Me.dgvPrefactura.CurrentRow IsNot Nothing Then
            Dim clsPrefactura As New ClsFacturaVta
            clsPrefactura.Prefactura = Me.dgvPrefactura.CurrentRow.DataBoundItem
            clsPrefactura.CargarPrefacturaEnFactura()
            clsPrefactura.ActualizarGrilla(Me.dgvPrefacturaLineas, False)
            Me.gbxPrefacturaLinea.Text = "Detalle Prefactura Nro: " & CType(Me.dgvPrefactura.CurrentRow.DataBoundItem, prefactura).nro_prefactura
        Else
            Me.dgvPrefacturaLineas.DataSource = Nothing
        End If
    End Sub
    Private Sub btnModifLegajo_Click(sender As Object, e As EventArgs) Handles btnModifLegajo.Click
        ' The permission check passes True here, unlike the checks in the menu-opening handler.
        ' VerificarFacturaSinCambios must also accept the invoice before anything is edited.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR_LEGAJO", True, "", "Creado dinamicamente, agregar descripcion") Then
            If Me.dgvFacturas.SelectedRows.Count = 1 Then
                If VerificarFacturaSinCambios(CType(Me.dgvFacturas.CurrentRow.DataBoundItem, factura)) Then
                    Cls.Factura = dgvFacturas.CurrentRow.DataBoundItem
                    Dim d As New FrmIngresar("Ingresar el legajo.", "Legajo", Cls.Factura.ticket_proforma, "S"c, 0, True, True)
                    If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The entered text comes back in d.Tag. An empty entry leaves the legajo,
                        ' stored in ticket_proforma, as it was, and nothing is saved.
                        If CStr(d.Tag).Length Then
                            Cls.Factura.ticket_proforma = d.Tag
                            Cls.ActualizarFactura()
                            BuscarVentas()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub btnModificarTarjeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificarTarjeta.Click
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR_NROTARJETA", True, "", "Creado dinamicamente, agregar descripcion") Then
            If Me.dgvFacturas.SelectedRows.Count = 1 Then
                Cls.Factura = dgvFacturas.CurrentRow.DataBoundItem
                ' The prompt opens only if the first payment already has a comprobante, which is
                ' the card number.
                If Cls.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte.comprobante).First IsNot Nothing Then
                    Dim d As New FrmIngresar("Modificar Nro. de Tarjeta de " & Cls.Factura.AyNentidad, "Nuevo Nro.:", Cls.Factura.lst_Pago.First.PagoCtaCte.comprobante, "S"c, 0, True, True)
                    If d.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The new number is written to the payment and saved only if EsCCValido
                        ' accepts it. If it is rejected, the in-memory payment is left as it was.
                        If FuncUtiles.EsCCValido(d.Tag.ToString) Then
                            Cls.Factura.lst_Pago.First.PagoCtaCte.comprobante = d.Tag
                            Cls.Factura.lst_Pago.First.PagoCtaCte.Update(Cls.getConn, Nothing)
                            BuscarVentas()
                        Else
                            MessageBox.Show("El Numero de Tarjeta No se Pudo Validar por ISO 2894")
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' After each rebind, this totals the cuota amounts of the VIGENTE and MOROSO invoices and
    ''' colours each row. Math.Round on a Decimal uses banker's rounding, so 0.125 becomes 0.12. For
    ''' example, cuotas of 100.50 and 250.25 show as 350.75 in the current culture's currency
    ''' format.
    ''' </summary>
    Private Sub dgvFacturas_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvFacturas.DataBindingComplete
        Dim sumaCuota As Decimal = 0D
        For Each row As DataGridViewRow In dgvFacturas.Rows
            If (CType(row.DataBoundItem, factura).v_Estado = "VIGENTE" Or CType(row.DataBoundItem, factura).v_Estado = "MOROSO") And Not CType(row.DataBoundItem, factura).anulado Then
                sumaCuota += CType(row.DataBoundItem, factura).v_CuotaImporte
            End If
            Me.pintar_dgvFactura(row)
        Next
        Me.lblSumaCuotas.Text = "TOTAL CUOTAS" & ControlChars.NewLine & String.Format("{0:c}", Math.Round(sumaCuota, 2))
    End Sub
    ''' <summary>
    ''' Each row is first reset to the default colours, so a row whose state changed does not keep
    ''' an old colour. The selection colour is set the same as the state colour, so a row still
    ''' shows its state while selected. States other than the three below keep the defaults.
    ''' </summary>
    Private Sub pintar_dgvFactura(ByVal r As DataGridViewRow)
        Dim f As factura = CType(r.DataBoundItem, factura)
        r.DefaultCellStyle.BackColor = backColorCelda
        r.DefaultCellStyle.SelectionBackColor = selBackColCelda
        If f.v_Estado = "VIGENTE" Then
            r.DefaultCellStyle.BackColor = Color.SeaGreen
            r.DefaultCellStyle.SelectionBackColor = Color.SeaGreen
        ElseIf f.v_Estado = "MOROSO" Then
            r.DefaultCellStyle.BackColor = Color.Tomato
            r.DefaultCellStyle.SelectionBackColor = Color.Tomato
        ElseIf f.v_Estado = "ANULADA" Then
            r.DefaultCellStyle.BackColor = Color.Gray
            r.DefaultCellStyle.SelectionBackColor = Color.Gray
        End If
        f = Nothing
    End Sub
    Private Sub dgvLineasFactura_SelectionChanged(sender As Object, e As EventArgs)
        ' DataBoundItem is read late-bound; the row's item exposes a Producto. When the product
        ' has no photos, the picture box is left as it was.
        Dim p As producto = dgvFacturaLineas.CurrentRow.DataBoundItem.Producto
        If p.lst_Foto.Count > 0 Then
            ' Only the first stored photo is shown. It is stretched and brought to the front, and
            ' clicking it hides it again.
            Me.foto.Image = FuncUtiles.Bytes2Image(p.lst_Foto.First.foto)
            Me.foto.SizeMode = PictureBoxSizeMode.StretchImage
            Me.foto.Visible = True
            Me.foto.BringToFront()
        End If
        p = Nothing
    End Sub
    Private Sub foto_Click(sender As System.Object, e As System.EventArgs) Handles foto.Click
        Me.foto.Visible = False
    End Sub
    Private Sub btnAnularFactura_Click(sender As Object, e As EventArgs) Handles btnAnularFactura.Click
        Dim cnf As New modVentas.ClsFacturaVta
        cnf.Factura = dgvFacturas.CurrentRow.DataBoundItem
        If VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then
            ' The confirmation defaults to No (Button2), so pressing Enter does not annul the
            ' invoice. AnularFacturaControles does the annulment and returns True on success.
            If MessageBox.Show(String.Format("¿Está seguro de que desea anular el comprobante {0}? Requiere autorización y deberá indicar el motivo.", cnf.Factura.v_PrefijoTipoNro), "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                If cnf.AnularFacturaControles(cnf.Factura) Then
                    MessageBox.Show("La factura se anuló correctamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    BuscarVentas()
                    RefrescarSaldo()
                End If
            End If
        End If
    End Sub
    Private Sub btnFLVerAgrupacion_Click(sender As Object, e As EventArgs) Handles btnFLVerAgrupacion.Click
        ' The current line's grouped stock units are shown with True. The replace flow below opens
        ' the same dialog with False and reads the chosen units back from Tag.
        Dim f As Form = ClsPermisos.loadForm(New DlgProductoStkDetalle(dgvFacturaLineas.CurrentRow.DataBoundItem.lstProductoStk, True), True)
        f.MdiParent = Nothing
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Swaps the stock units on an invoice line for other units of the same product. First the
    ''' units to remove are picked, then their replacements, then both lists are saved in one
    ''' transaction.
    ''' </summary>
    Private Sub btnFLCambiarIDProdStk_Click(sender As Object, e As EventArgs) Handles btnFLCambiarIDProdStk.Click
        If MessageBox.Show("¿Desdea cambiar las unidades de stock por otras de ID diferente? Deberá indicar cuáles se van a quitar, y las nuevas que desea utilizar." & ControlChars.NewLine _
                           & "Requiere autorización.", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "CAMBIAR ID PRODUCTO EN FACTURA", True, "", "Creado dinamicamente, agregar descripcion") Then
                Exit Sub
            End If
            ' A line in the grid can group several factura_linea records, which are read
            ' late-bound from the bound item.
            Dim lfl As List(Of factura_linea) = dgvFacturaLineas.CurrentRow.DataBoundItem.lstFacturaLinea
            Dim f As Form = ClsPermisos.loadForm(New DlgProductoStkDetalle(dgvFacturaLineas.CurrentRow.DataBoundItem.lstProductoStk, False), True)
            f.MdiParent = Nothing
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim lpsNewUnidades As List(Of producto_stk) = CType(f.Tag, List(Of producto_stk))
                ' Only the factura_linea records of the product of the first unit picked for
                ' removal are kept, so the change is limited to that product.
                lfl = lfl.FindAll(Function(x) x.producto_id = lpsNewUnidades.First.producto_id)
                Dim vProductoOldUnidades As producto = lpsNewUnidades.First.Producto
                Dim bc As String = vProductoOldUnidades.cod_bar
                ' The barcode, or the description when there is no barcode, is passed to the stock
                ' picker for the product. The number of units picked for removal is also passed to
                ' it.
                If String.IsNullOrWhiteSpace(bc) Then bc = vProductoOldUnidades.descripcion
                'Pedirle que ingrese otras unidades.
                Dim fsn As Form = ClsPermisos.loadMForm(New DlgProductoStkDeposito(New List(Of producto_stk), True, bc, True, Nothing, Nothing, True, True, False, False, False, lpsNewUnidades.Count, Nothing, False, False, Nothing, 0, False, False, Nothing, True, Nothing))
                fsn.MdiParent = Nothing
                If fsn.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim lpsNewUnidadesN As List(Of producto_stk) = CType(fsn.Tag, List(Of producto_stk))
                    ' Every new unit must belong to the same product as the removed ones. Any
                    ' other product id rejects the whole selection.
                    If lpsNewUnidadesN.Exists(Function(x) x.producto_id <> vProductoOldUnidades.id) Then
                        MessageBox.Show("Las unidades seleccionadas no corresponden al mismo tipo de producto que indicó para reemplazar: " & vProductoOldUnidades.vCodDesc & "." & ControlChars.NewLine _
                                                                                & "Intente nuevamente.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    ' The counts must match exactly. For example, removing 3 units needs exactly 3
                    ' new ones, and picking 2 only shows the warning.
                    If lpsNewUnidadesN.Count = lpsNewUnidades.Count Then
                        'No me interesa el ID del producto_stk, sino del producto. 
                        'Quitar la info de las unidades de stk que se quieren quitar de la factura, y meter el id de stk_id ID de las nuevas unidades.
                        Dim rta As Boolean = False
                        Cls.IniciarTrn()
                        Try
                            ' A failure while saving or committing rolls back the transaction, so
                            ' the invoice lines and stock units are not left half changed.
                            modVentas.ClsFacturaVta.PersistirCambioProductoStkFactura(lfl, lpsNewUnidadesN)
                            Cls.gettrn.Commit()
                            rta = True
                        Catch ex As Exception
                            Cls.gettrn.Rollback()
                            MessageBox.Show(My.Resources.ERROR_GUARDAR & ControlChars.NewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        If rta Then
                            MessageBox.Show(My.Resources.EXITO_GUARDAR, "Éxito!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' After a successful save, the invoice is re-read and the selection
                            ' handler runs again, so the line grids show the new units.
                            ClsFacVta.Factura.Refresh()
                            dgvFacturas_SelectionChanged(Nothing, Nothing)
                        End If
                    Else
                        MessageBox.Show("La cantidad de unidades a reemplazar no coincide con las nuevas unidades indicadas. Intente nuevamente por favor.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub btnPrefLinVerAgrupacion_Click(sender As Object, e As EventArgs) Handles btnPrefLinVerAgrupacion.Click
        Dim f As Form = ClsPermisos.loadForm(New DlgProductoStkDetalle(dgvPrefacturaLineas.CurrentRow.DataBoundItem.lstProductoStk, True), True)
        f.MdiParent = Nothing
        f.ShowDialog()
    End Sub
    Private Sub dgvPrefactura_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPrefactura.SelectionChanged
        ' Lines reload only while the detail panel is open. A current row with no bound item, such
        ' as the new-row placeholder, clears the lines grid.
        If dgvPrefactura.CurrentRow IsNot Nothing Then
            If dgvPrefactura.CurrentRow.DataBoundItem IsNot Nothing Then
                If Not splitPrefactura.Panel2Collapsed Then
                    MostrarLineasPrefactura()
                End If
            Else
                dgvPrefacturaLineas.DataSource = Nothing
            End If
        End If
    End Sub
    Private Sub btnFacturar_Click(sender As Object, e As EventArgs) Handles btnFacturarPrefactura.Click
        If Me.dgvPrefactura.CurrentRow IsNot Nothing Then
            Dim vPrefactura As prefactura = Me.dgvPrefactura.CurrentRow.DataBoundItem
            ' The prefactura is re-read before the invoicing form opens, so the form starts from
            ' stored data.
            vPrefactura.Refresh()
            Dim f As Form = ClsPermisos.loadForm(New FrmFacturaCliente(vPrefactura, True), True)
            f.MdiParent = Nothing
            Dim d As DialogResult = f.ShowDialog()
            If d = DialogResult.OK Then
                Me.BuscarVentas()
                Me.RefrescarSaldo()
            Else
                ' If the dialog is cancelled, the prefactura is re-read again, so the bound object
                ' matches what is stored.
                vPrefactura.Refresh()
            End If
        End If
    End Sub
#End Region
End Class
