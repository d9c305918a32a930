' Manages the invoice form's line grid: it finds stock items by typed code or through a picker
' dialog, turns each chosen stock item into an invoice line, applies and removes promotions, edits
' descriptions and quantities, deletes lines and sets up the grid's context menu. State is shared
' through Cls. lst_Producto_stk carries the chosen stock items from the search into
' AgregarProductoStkEnLinea, FacturaLinea holds the line being worked on, and
' lst_PromocionesSeleccionada tracks applied promotions next to Factura.lst_FacturaLinea. A grid
' row's DataBoundItem exposes lstFacturaLinea and lstProductoStk, so one row can stand for several
' invoice lines. The last two handlers validate the invoice type against the client's CUIT and
' require a seller.
Imports System.ComponentModel
Imports modCompras.ClsOrdenesCompra
Imports modCompras.ClsProveedores
Imports modEntities
Imports modEntities.ClsEnumeraciones
Imports modEntities.ClsVariablesSesion
Imports modEntities.ClsDiccionarios
Imports modEntities.parametro
Imports modEntities.ClsListas
Imports modEntities.real_moneda
Imports modEstilos
Imports modEstilos.ClsEstilo
Imports modFiscal.ClsWsPvOficial
Imports modFunciones
Imports modFunciones.FuncComprobante
Imports modFunciones.FuncUtiles
Imports modPermisos.ClsPermisos
Imports modStock
Imports modVentas.ClsPromociones
Imports modVentas.ClsFacturas
Imports modVentas.ClsPresupuestos
Imports modVentas.ClsNotasDebitoCliente
Imports modVentas.ClsNotasCreditoCliente
Imports modVentas.ClsCobranza
Imports modVentas.ClsCtaCte
Imports modRecursos

Partial Public Class FrmFacturaCliente
    Inherits Form

#Region "CONTROL DE GRILLA DE LINEAS"
    ''' <summary>
    ''' Takes two routes. If the code box holds a positive integer, it first looks that code up as a
    ''' stock unit in the selected deposit, adds it and returns when found. Otherwise, or when the
    ''' lookup finds nothing, it opens the stock picker with the same text as the filter.
    ''' </summary>
    Private Sub btnBuscarProducto_Click(sender As Object, e As EventArgs) Handles btnBuscarProducto.Click
        ' Clears any earlier error so a stale message does not stay on the button after a new
        ' search.
        erpError.SetError(btnBuscarProducto, Nothing)

        Dim ClsProductoStk_Buscados As New ClsProductoStkExt
        If txtCodigoProducto.TextLength And IsNumeric(txtCodigoProducto.Text) Then
            Dim auxCod As Integer
            Integer.TryParse(txtCodigoProducto.Text, auxCod)
            If auxCod > 0 Then
                ClsProductoStk_Buscados.BuscarProductoStk(auxCod, New List(Of producto_stk), cbxDeposito.SelectedItem, False, Nothing)
                If ClsProductoStk_Buscados.Producto_Stk.id > 0 Then
                    ' Each stock unit may appear on the invoice only once. If unit 57 is already
                    ' on a line, the error is shown and nothing is added.
                    If Cls.Factura.lst_FacturaLinea.Exists(Function(s) s.producto_stk_id = ClsProductoStk_Buscados.Producto_Stk.id) Then
                        erpError.SetError(btnBuscarProducto, "El ID ya fue agregado a la factura.")
                        Exit Sub
                    End If
                    ' Cls.lst_Producto_stk is what AgregarProductoStkEnLinea reads, so it is
                    ' loaded here with only the stock unit just found.
                    Cls.lst_Producto_stk = Nothing
                    Cls.lst_Producto_stk.Add(ClsProductoStk_Buscados.Producto_Stk)
                    AgregarProductoStkEnLinea()
                    Exit Sub
                End If
            End If
        End If

        Dim auxiliar As Integer
        Integer.TryParse(txtCodigoProducto.Text, auxiliar)
        ' True only for a positive integer, so "5" gives True and "0" or "abc" give False. The
        ' non-wholesale call passes it to the dialog, while the wholesale call always passes False
        ' in that position.
        Dim esCantidad As Boolean = (IsNumeric(txtCodigoProducto.Text) AndAlso auxiliar > 0)
        Dim frm As Form
        If ClienteMayorista Then
            frm = loadMForm(New DlgProductoStkDeposito(ClsProductoStk_Buscados.ProductosStk_Buscados, True, txtCodigoProducto.Text, True, Cls.Factura.lst_Productos_stk, cbxDeposito.SelectedItem, False, True, False, True, False, 1, Nothing, False, False, Nothing, 0, False, False, Nothing, True, Nothing))
        Else
            frm = loadMForm(New DlgProductoStkDeposito(ClsProductoStk_Buscados.ProductosStk_Buscados, True, txtCodigoProducto.Text, True, Cls.Factura.lst_Productos_stk, cbxDeposito.SelectedItem, False, True, False, True, False, 1, Nothing, esCantidad, False, Nothing, 0, False, False, Nothing, True, Nothing))
        End If
        ' A form that is still an MDI child cannot be shown modally, so its parent is cleared
        ' before ShowDialog.
        frm.MdiParent = Nothing
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The picker returns the chosen stock units in its Tag.
            Cls.lst_Producto_stk = frm.Tag
            Dim ids_repetidos = New List(Of producto_stk)
            ' ToList fixes the set of duplicates before the loop removes them from the same list,
            ' because enumerating the live Where while removing would fail. If 10, 11 and 12 are
            ' picked and 11 is already invoiced, the error names 11 and only 10 and 12 are added.
            For Each s In Cls.lst_Producto_stk.Where(Function(p) Cls.Factura.lst_FacturaLinea.Exists(Function(x) x.producto_stk_id = p.id)).ToList
                ids_repetidos.Add(s)
                Cls.lst_Producto_stk.Remove(s)
            Next
            If ids_repetidos.Count > 0 Then
                erpError.SetError(btnBuscarProducto, String.Format("El ID {0} ya fue agregado a la factura.", String.Join(", ", ids_repetidos.Select(Function(x) x.id))))

            End If
            If Cls.lst_Producto_stk.Count > 0 Then
                AgregarProductoStkEnLinea()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one invoice line per stock unit in Cls.lst_Producto_stk. Each line starts with
    ''' quantity 1, price and IVA from the product, and the product link. The whole grid is
    ''' refreshed once after all items are handled, not once per item.
    ''' </summary>
    Private Sub AgregarProductoStkEnLinea()
        If Cls.lst_Producto_stk.Count > 0 Then
            For Each ProdStk As producto_stk In Cls.lst_Producto_stk
                Cls.FacturaLinea = Nothing
                With Cls.FacturaLinea
                    .Factura = Cls.Factura
                    .EstadoFila = "N"
                    .descripcion = ProdStk.descripcion
                    ' For type "X" the sale price is worked out for the prefactura's client, and
                    ' for every other type for the invoice's client. BuscarPromo makes the same
                    ' split for its client.
                    If Not Cls.Factura.tipo.Equals("X") Then
                        .precio = ProdStk.Producto.ObtenerPrecioVtaCliente(ProdStk.Producto.lstProductoCalculo, Cls.Factura.Cliente)
                    Else
                        .precio = ProdStk.Producto.ObtenerPrecioVtaCliente(ProdStk.Producto.lstProductoCalculo, Cls.Prefactura.Cliente)
                    End If
                    .cod_bar = ProdStk.v_CodigoBarra
                    ' Currency 1 is the one the promotion code labels as peso, and
                    ' MostrarMontoMoneda treats it as needing no conversion.
                    .moneda_id = 1
                    .iva = ProdStk.Producto.ObtenerIVA(ProdStk.Producto.lstProductoCalculo, True, 0, Date.MinValue, 0, 0)
                    .cantidad = 1
                    .Producto = ProdStk.Producto
                    .producto_id = ProdStk.producto_id
                    ' A unit with stock is tied to the line together with the currently selected
                    ' deposit. A unit without stock gets no stock link and asks for its quantity
                    ' instead.
                    If ProdStk.cantidad > 0 Then
                        'solo si tiene stock asigna el producto stock
                        'si no tiene stock es una prefactura de producto sin stock
                        .Producto_stk = ProdStk
                        .producto_stk_id = ProdStk.id
                        ' Both the visible deposit id and the stored deposit id come from the same
                        ' combo selection, so they always match when the line is created.
                        .v_deposito_id = cbxDeposito.SelectedValue
                        .deposito_id = cbxDeposito.SelectedValue
                    Else
                        'si no tiene stock, solicitar la cantidad con un cuadro de dialogo.
                        'Los datos se vera si es correcto en cantidad del modulo de stock Movimientos ya que las prefacturas no afecta stock
                        Dim frm = New FrmIngresar("Ingrese la cantidad de productos sin stock", "Cantidad", 1, "I", 0, True, True)
                        AplicarEstilo(frm, Instancia)
                        ' Cancelling or entering 0 skips only this item; the remaining items are
                        ' still added and the refresh at the end still runs.
                        If frm.ShowDialog = DialogResult.OK AndAlso CInt(frm.Tag) <> 0 Then
                            .cantidad = CInt(frm.Tag)
                        Else
                            Continue For
                        End If
                    End If
                    .vTipoIvaAdic = ProdStk.Producto.vTipoIvaAdic
                    If Cls.Factura.conciliado Then
                        .iva = ProdStk.Producto.ObtenerIVA(ProdStk.Producto.lstProductoCalculo, True, 0, Date.MinValue, 0, 0)
                    End If
                    ' The line reaches the invoice only here, after any quantity prompt has been
                    ' accepted.
                    Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)
                End With
            Next
            ActualizarLineas(True)
        End If
    End Sub

    ''' <summary>
    ''' When the selected payment method uses a currency other than 1, converts the amount typed in
    ''' pesos through CotizarDePeso, rounds it to 2 decimals and shows it with that currency's
    ''' symbol. Otherwise the converted amount and its label are hidden.
    ''' </summary>
    Private Sub MostrarMontoMoneda()
        Dim auxForma As forma_pago
        auxForma = cbxFormaPago.SelectedItem

        If auxForma IsNot Nothing AndAlso auxForma.moneda_id <> 1 Then
            txtMontoMoneda.Text = Math.Round(auxForma.Moneda.CotizarDePeso(txtMonto.Text), 2)
            txtMontoMoneda.Visible = True
            lblImporteMoneda.Visible = True
            lblImporteMoneda.Text = auxForma.Moneda.simbolo
        Else
            txtMontoMoneda.Visible = False
            lblImporteMoneda.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Enter with text in the code box runs the product search. Enter on an empty box instead fills
    ''' the payment amount with the total split by the number of instalments, then moves to the
    ''' payment method. For example, a total of 1000 over 3 instalments gives 333.33.
    ''' </summary>
    Private Sub txtCodigoProducto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigoProducto.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) And txtCodigoProducto.TextLength Then
            btnBuscarProducto_Click(sender, e)
        ElseIf e.KeyChar = ChrW(Keys.Enter) Then
            txtMonto.Text = Math.Round((Total / nudCuotas.Value), 2)
            MostrarMontoMoneda()
            CalcularPrecioFinal()
            cbxFormaPago.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Looks for a promotion on the whole invoice, as opposed to the selected product.
    ''' </summary>
    Private Sub btnPromociones_Click(sender As Object, e As EventArgs) Handles btnPromociones.Click
        BuscarPromo(False)
    End Sub

    ''' <summary>
    ''' Works as a toggle. A row that already carries a promotion has it removed from the row's
    ''' first line, and any other row opens the product promotion search.
    ''' </summary>
    Private Sub btnPromoProducto_Click(sender As Object, e As EventArgs) Handles btnPromoProducto.Click
        If dgvLineas.CurrentRow.DataBoundItem.promocion_linea_id > 0 Then
            Cls.FacturaLinea = CType(dgvLineas.CurrentRow.DataBoundItem.lstFacturaLinea, List(Of factura_linea)).First
            QuitarPromo()
        Else
            BuscarPromo(True)
        End If
    End Sub

    ''' <summary>
    ''' Works on Cls.FacturaLinea, which the caller must set first. It takes the promotion out of
    ''' the applied list, zeroes the discount and unlinks the promotion from the line.
    ''' </summary>
    Private Sub QuitarPromo()
        With Cls.FacturaLinea
            Cls.lst_PromocionesSeleccionada.Remove(.Promocion_linea)

            .bonificacion = 0
            .promocion_linea_id = 0
            .Promocion_linea = Nothing

        End With
        ActualizarLineas(False)
    End Sub

    ''' <summary>
    ''' With prod True the dialog is filtered by the selected row's product and price. Otherwise it
    ''' is filtered by the client and the invoice total plus the promotions total. The chosen
    ''' promotion comes back in Tag and is recorded as applied, and a cancel clears
    ''' Cls.PromocionLinea.
    ''' </summary>
    Private Sub BuscarPromo(prod As Boolean)
        Dim frm As Form
        If prod Then
            frm = loadForm(New DlgPromocion(CInt(dgvLineas.CurrentRow.DataBoundItem.producto_id), CDec(dgvLineas.CurrentRow.DataBoundItem.precio)), False)
        Else
            If cbxTipo.Text <> "X" Then
                frm = loadForm(New DlgPromocion(Cls.Factura.Cliente, Total + TotalPromo), False)
            Else
                frm = loadForm(New DlgPromocion(Cls.Prefactura.Cliente, Total + TotalPromo), False)
            End If
        End If

        frm.MdiParent = Nothing
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cls.PromocionLinea = New promocion_linea
            Cls.PromocionLinea = frm.Tag
            Cls.lst_PromocionesSeleccionada.Add(Cls.PromocionLinea)
            ' For an invoice-wide promotion a new line is built below. For a product promotion the
            ' existing line is taken from the selected grid row.
            Cls.FacturaLinea = Nothing

            If prod Then
                Cls.FacturaLinea = CType(dgvLineas.CurrentRow.DataBoundItem.lstFacturaLinea, List(Of factura_linea)).First
            End If
            With Cls.FacturaLinea
                .Factura = Cls.Factura
                .promocion_linea_id = Cls.PromocionLinea.id
                .Promocion_linea = Cls.PromocionLinea
                ' A product promotion puts the discount on the selected line. An invoice-wide one
                ' is filled in as a promotion line and appended to the invoice.
                If prod Then
                    If Cls.PromocionLinea.tipo = "PORCENTAJE" Then
                        ' A percentage applies to the line amount, so price 200, quantity 3 and
                        ' 10% give a discount of 60. A fixed amount is used as it is, not
                        ' multiplied by quantity, and any other type leaves the discount
                        ' unchanged.
                        .bonificacion = Math.Round(.precio * .cantidad * Cls.PromocionLinea.descuento / 100, 2)
                    ElseIf Cls.PromocionLinea.tipo = "IMPORTE" Then
                        .bonificacion = Cls.PromocionLinea.descuento
                    End If
                Else
                    .EstadoFila = "N"
                    .moneda_id = 1 'Moneda Peso
                    .cantidad = 1
                    .descripcion = Cls.PromocionLinea.descripcion
                    If Cls.PromocionLinea.tipo = "PORCENTAJE" Then
                        ' An invoice-wide percentage is taken on the total before general
                        ' discounts, so 1500 at 5% gives a discount of 75 on the new promotion
                        ' line.
                        .bonificacion = Math.Round(Cls.Factura.v_TotSinBonifGral * Cls.PromocionLinea.descuento / 100, 2)
                    ElseIf Cls.PromocionLinea.tipo = "IMPORTE" Then
                        .bonificacion = Cls.PromocionLinea.descuento
                    End If
                    ' Only the invoice-wide case appends a line. A product promotion changes the
                    ' existing line in place.
                    Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)
                End If

            End With
            ActualizarLineas(False)
        Else
            Cls.PromocionLinea = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Finds the invoice line behind the current grid row by checking its keys in a fixed order:
    ''' product, stock unit, order, service, then promotion line. The first positive key decides,
    ''' and Find returns the first matching line, so several lines of one product resolve to the
    ''' earliest. If no key is positive, Cls.FacturaLinea keeps its previous value.
    ''' </summary>
    Private Sub SeleccionarLinea()
        'fila seleccionada
        Dim dataLinea = dgvLineas.CurrentRow.DataBoundItem
        If dataLinea.producto_id > 0 Then
            Cls.FacturaLinea = Cls.Factura.lst_FacturaLinea.Find(Function(x) x.producto_id = dataLinea.producto_id)
        ElseIf dataLinea.producto_stk_id > 0 Then
            Cls.FacturaLinea = Cls.Factura.lst_FacturaLinea.Find(Function(x) x.producto_stk_id = dataLinea.producto_stk_id)
        ElseIf dataLinea.orden_id > 0 Then
            Cls.FacturaLinea = Cls.Factura.lst_FacturaLinea.Find(Function(x) x.orden_id = dataLinea.orden_id)
        ElseIf dataLinea.servicio_id > 0 Then
            Cls.FacturaLinea = Cls.Factura.lst_FacturaLinea.Find(Function(x) x.servicio_id = dataLinea.servicio_id)
        ElseIf dataLinea.promocion_linea_id > 0 Then
            Cls.FacturaLinea = Cls.Factura.lst_FacturaLinea.Find(Function(x) x.promocion_linea_id = dataLinea.promocion_linea_id)
        End If
    End Sub

    Private Sub btnEliminarLinea_Click(sender As Object, e As EventArgs) Handles btnEliminarLinea.Click

        If dgvLineas.SelectedRows.Count = 1 Then
            SeleccionarLinea()
            'Eliminar Seleccion
            If Cls.FacturaLinea.producto_stk_id > 0 Then
                'se elimina a partir del producto_stk_id
                'pregunto si la linea tiene más de un producto_stk_id, entonces le pregunto que producto stk elimina.
                Dim lstProdStk As List(Of producto_stk) = dgvLineas.CurrentRow.DataBoundItem.lstProductoStk
                ' A row grouping several stock units asks which ones to remove. A cancel turns the
                ' list empty, so nothing is removed, and a row with a single unit removes it
                ' without asking.
                If lstProdStk.Count > 1 Then
                    Dim FormDeta = loadForm(New DlgProductoStkDetalle(lstProdStk, False), True)
                    FormDeta.MdiParent = Nothing
                    If FormDeta.ShowDialog = DialogResult.OK Then
                        lstProdStk = FormDeta.Tag
                    Else
                        lstProdStk = New List(Of producto_stk)
                    End If
                End If
                ' Removes every invoice line tied to each chosen stock unit.
                For Each itemSel As producto_stk In lstProdStk
                    Cls.Factura.lst_FacturaLinea.RemoveAll(Function(x) x.producto_stk_id = itemSel.id)
                Next

            ElseIf Cls.FacturaLinea.producto_id > 0 Then
                'si no tiene asignado producto_stk_id entonces sera una linea manual asociado al producto_id
                'les pregunto la cantidad a eliminar del producto

                Dim cantDefault = 1
                ' For a product line without a stock unit, this button sets a new quantity instead
                ' of deleting the line. The prompt defaults to the current quantity.
                If Cls.FacturaLinea.cantidad > 0 Then
                    cantDefault = Cls.FacturaLinea.cantidad
                End If
                Dim frm = New FrmIngresar("Indique la cantidad para la línea.", "Cantidad", cantDefault, "I", 0, True, True)
                AplicarEstilo(frm, Instancia)
                If frm.ShowDialog = DialogResult.OK Then
                    'CALCULO DE LOS IMPORTE FINANCIADOS CONDONADOS
                    Cls.FacturaLinea.bonificacion = Cls.FacturaLinea.vBonificacionUnitaria * frm.Tag
                    ' The financed amount is scaled with the old quantity before the new one is
                    ' stored, so this order matters. With 300 financed over 3 units and a new
                    ' quantity of 2, the stored amount becomes 200.
                    Dim financiacionCondonada As Decimal = (Cls.FacturaLinea.vAdicImporteFinanciado / Cls.FacturaLinea.cantidad) * frm.Tag
                    Cls.FacturaLinea.setAdicional(factura_linea.vNombreAdicImporteFinanciado, financiacionCondonada)
                    Cls.FacturaLinea.cantidad = frm.Tag
                End If
            Else
                ' Order, service and promotion lines are removed whole, together with their
                ' promotion entry.
                Cls.lst_PromocionesSeleccionada.Remove(Cls.FacturaLinea.Promocion_linea)
                Cls.Factura.lst_FacturaLinea.Remove(Cls.FacturaLinea)
            End If

            'EN EL CASO DE QUE LA LINEA A ELIMINAR SEA DE UN SERVICIO TIPO REFINANCIACION 
            'HAY QUE ELIMINAR LA LINEA QUE ADICIONO EN LasClsCob.lst_LibroDiarioBlack
            'que representa los importes condonados.
            If Cls.FacturaLinea.servicio_id > 0 And Cls.FacturaLinea.Servicio.tipo = "REFINANCIACION" Then
                Dim lb As libro_diario
                ' The journal entry is matched by the id of the line's prefactura line. When none
                ' matches, the list is left as it is.
                lb = ClsCob.lst_LibroDiarioBlack.Find(
                             Function(x)
                                 Return x.id = Cls.FacturaLinea.vNPPrefacturaLinea.id
                             End Function)

                If lb IsNot Nothing Then
                    ClsCob.lst_LibroDiarioBlack.Remove(lb)
                End If
            End If

            ' Refreshes the grid from the changed line list, including after a cancelled choice.
            ActualizarLineas(True)

        End If


    End Sub

    ''' <summary>
    ''' Deletes each selected row in turn and refreshes the grid once at the end. The refresh also
    ''' runs when no row is selected.
    ''' </summary>
    Private Sub EliminarTodaLaLineaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnEliminarTodaLinea.Click
        If dgvLineas.SelectedRows.Count = 1 Then
            EliminarLinea(dgvLineas.CurrentRow)
        ElseIf dgvLineas.SelectedRows.Count > 1 Then
            'Para este caso eliminar todas las lineas seleccionadas
            For Each row In dgvLineas.SelectedRows
                EliminarLinea(row)
            Next
        End If
        ActualizarLineas(True)
    End Sub
    ''' <summary>
    ''' Makes the given row current and selected, because SeleccionarLinea reads the current row to
    ''' find its invoice line.
    ''' </summary>
    Private Sub EliminarLinea(Fila As DataGridViewRow)
        dgvLineas.CurrentCell = dgvLineas.Rows(Fila.Index).Cells(0)
        dgvLineas.Rows(Fila.Index).Selected = True
        SeleccionarLinea()
        ' Only a promotion line that has no product is taken out of the applied promotions list
        ' here.
        If Cls.FacturaLinea.promocion_linea_id > 0 AndAlso Cls.FacturaLinea.producto_id = 0 Then
            Cls.lst_PromocionesSeleccionada.Remove(Cls.FacturaLinea.Promocion_linea)
        End If
        'Con el elemento ya seleccionado, Eliminar segun el producto_id del producto stock
        If Cls.FacturaLinea.producto_stk_id > 0 Then
            ' A stock line removes all invoice lines whose stock unit belongs to the same product,
            ' so lines in other rows of that product go too.
            Cls.Factura.lst_FacturaLinea.RemoveAll(Function(x) x.Producto_stk.producto_id = Cls.FacturaLinea.Producto_stk.producto_id)
        Else
            ' A line with no stock unit goes with the lines of its own row only.
            For Each l As factura_linea In CType(Fila.DataBoundItem.lstFacturaLinea, List(Of factura_linea))
                Cls.Factura.lst_FacturaLinea.Remove(l)
            Next
        End If

        'EN EL CASO DE QUE LA LINEA A ELIMINAR SEA DE UN SERVICIO TIPO REFINANCIACION 
        'HAY QUE ELIMINAR LA LINEA QUE ADICIONO EN LasClsCob.lst_LibroDiarioBlack
        'que representa los importes condonados.

        If Cls.FacturaLinea.servicio_id > 0 And Cls.FacturaLinea.Servicio.tipo = "REFINANCIACION" Then
            Dim lb As libro_diario
            lb = ClsCob.lst_LibroDiarioBlack.Find(
                         Function(x)
                             Return x.id = Cls.FacturaLinea.vNPPrefacturaLinea.id
                         End Function)

            If lb IsNot Nothing Then
                ClsCob.lst_LibroDiarioBlack.Remove(lb)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens a text prompt prefilled with the line's current description and stores the accepted
    ''' text on that line.
    ''' </summary>
    Private Sub btnAgregarDesc_Click(sender As Object, e As EventArgs) Handles btnAgregarDesc.Click
        If dgvLineas.SelectedRows.Count = 1 Then
            SeleccionarLinea()
            Dim frmDes As Form = loadForm(New FrmIngresar("Ingrese la nueva descripción:", "Descripción", Cls.FacturaLinea.descripcion, "S", 0, True, True), True)
            If frmDes.ShowDialog = DialogResult.OK Then
                Cls.FacturaLinea.descripcion = frmDes.Tag
                ActualizarLineas(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the menu entries on every opening and then enables them for the current selection.
    ''' The rounding entry is disabled while any line already uses the rounding service read through
    ''' GetValor, so only one rounding line can be added.
    ''' </summary>
    Private Sub cmsLinea_Opening(sender As Object, e As CancelEventArgs) Handles cmsLinea.Opening
        btnBuscarStockActual.Text = "Buscar Stock Actual"
        btnAgregarDesc.Enabled = False
        btnModificarPrecio.Enabled = False

        Dim servicioRedondeo As Integer = GetValor("SERVICIO_REDONDEO", "9", "Servicio ajuste por redondeo")
        If Cls.Factura.lst_FacturaLinea.Where(Function(x) x.servicio_id = servicioRedondeo).Count > 0 Then
            btnAgregarRedondeo.Enabled = False
        Else
            btnAgregarRedondeo.Enabled = True
        End If

        ' On invoices other than credit notes, editing needs exactly one selected row, and
        ' promotions are offered only on product rows, with the caption showing whether one can be
        ' added or removed. On credit notes deletion stays on, description editing is off and
        ' price editing depends on the MODIFICAR PRECIO NC permission.
        If Cls.Factura.tipo_factura <> "NOTA DE CREDITO" Then
            If dgvLineas.SelectedRows.Count = 1 Then

                btnAgregarDesc.Enabled = True
                btnModificarPrecio.Enabled = True
                btnEliminarLinea.Enabled = True
                If dgvLineas.CurrentRow.DataBoundItem.producto_id > 0 Then
                    btnPromoProducto.Enabled = True
                    If dgvLineas.CurrentRow.DataBoundItem.promocion_linea_id > 0 Then
                        btnPromoProducto.Text = "Quitar Promoción"
                    Else
                        btnPromoProducto.Text = "Agregar Promoción"
                    End If
                Else
                    btnPromoProducto.Enabled = False
                    If dgvLineas.CurrentRow.DataBoundItem.promocion_linea_id > 0 And dgvLineas.CurrentRow.DataBoundItem.descripcion.toupper = "PROMOCION ESPECIAL" Then

                    End If
                End If
            Else
                btnAgregarDesc.Enabled = False
                btnModificarPrecio.Enabled = False
                btnEliminarLinea.Enabled = False
                btnPromoProducto.Enabled = False
            End If
        Else
            btnEliminarLinea.Enabled = True
            btnAgregarDesc.Enabled = False
            btnModificarPrecio.Enabled = EstaAutorizadoPara(Instancia.Usuario,
                                                            "MODIFICAR PRECIO NC", False, "", "Creado dinamicamente, agregar descripcion")
            btnPromoProducto.Enabled = False
        End If
        ' The combo detail follows the product's combo flag. The stock entry's caption changes
        ' when any line of the row comes from a prefactura line with a positive id.
        If Not dgvLineas.CurrentRow Is Nothing AndAlso Not dgvLineas.CurrentRow.DataBoundItem Is Nothing Then
            btnDetalleCombo.Enabled = CType(dgvLineas.CurrentRow.DataBoundItem.Producto, producto).v_EsCombo
            Dim lineas As List(Of factura_linea) = dgvLineas.CurrentRow.DataBoundItem.lstFacturaLinea
            If lineas.Exists(Function(x) x.vNPPrefacturaLinea.id > 0) Then
                btnBuscarStockActual.Text = "Agregar Stock Actual"
            End If
        Else
            btnDetalleCombo.Enabled = False
        End If
        ' Viewing the grouping needs exactly one selected row.
        btnVerAgrupacion.Enabled = dgvLineas.SelectedRows.Count = 1

    End Sub
#End Region

    ''' <summary>
    ''' Type A invoices require a valid client CUIT. Cancelling the validation keeps the focus on
    ''' the type combo until the type or the client changes.
    ''' </summary>
    Private Sub cbxTipo_Validating(sender As Object, e As CancelEventArgs) Handles cbxTipo.Validating
        If cbxTipo.Text = "A" AndAlso CuitValido(Cls.Factura.Cliente.cuil) = False Then
            erpError.SetError(cbxTipo, "El cliente tiene un CUIT no valido")
            e.Cancel = True
        Else
            erpError.SetError(cbxTipo, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' A seller must be selected before the focus can leave the combo.
    ''' </summary>
    Private Sub cbxVendedor_Validating(sender As Object, e As CancelEventArgs) Handles cbxVendedor.Validating
        If cbxVendedor.SelectedItem Is Nothing Then
            erpError.SetError(cbxVendedor, "Seleccione un vendedor.")
            cbxVendedor.Focus()
            e.Cancel = True
        Else
            erpError.SetError(cbxVendedor, Nothing)
        End If
    End Sub

End Class
