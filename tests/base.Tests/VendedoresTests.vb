Imports System.Reflection
Imports modEntities

''' <summary>
''' Vendors and suppliers: FrmPagoComisiones (ClsVendedor), DlgProveedor with FrmGestionProveedor,
''' DlgVendedor, opened from the main window's menu; seed rows (vendors GARCIA 8001 and
''' MORENO 8002, suppliers DISTRIBUIDORA NORTE 8003 and SUR 8004).
''' </summary>
Public Class VendedoresTests

    ''' <summary>
    ''' The start of the seeded week; the tests search from it to six days later.
    ''' </summary>
    Private Shared ReadOnly Semana As New Date(2026, 9, 6)

    Public Sub New()
        ' xUnit makes a new instance for each test, so the database is reset before every one.
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' Answers modal forms from a timer in turn: FrmIngresar gets the value typed and Aceptar,
    ''' FrmLiquidacionOrden gets Liquidar, any other (a message) the DialogResult; keeps the messages.
    ''' </summary>
    Private Class Respuestas
        Implements IDisposable
        ''' <summary>
        ''' Object entries let the same queue hold typed values (decimals for the input prompt) and
        ''' DialogResults.
        ''' </summary>
        Private ReadOnly cola As Queue(Of Object)
        ''' <summary>
        ''' A form already answered is skipped on later ticks while it is still closing, so one
        ''' dialog never takes two entries.
        ''' </summary>
        Private ReadOnly vistos As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's message
        ''' loop. That is how answers arrive while the code under test is blocked in ShowDialog.
        ''' </summary>
        Private WithEvents reloj As New Timer With {.Interval = 50}
        Public ReadOnly Mensajes As New List(Of String)

        Public Sub New(ParamArray respuestas() As Object)
            cola = New Queue(Of Object)(respuestas)
            reloj.Start()
        End Sub

        Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
            ' The open forms are copied with ToList first, because answering a form closes it and
            ' changes Application.OpenForms during the loop.
            For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not vistos.Contains(x)).ToList
                vistos.Add(f)
                ' An empty queue answers OK, so Respuestas with no arguments just accepts every
                ' message and records it.
                Dim r = If(cola.Count > 0, cola.Dequeue, DialogResult.OK)
                If TypeOf f Is FrmIngresar Then
                    ' Each input prompt takes the next entry as text; for example, 250D is typed
                    ' as "250".
                    CType(f, FrmIngresar).txtValor.Text = CStr(r)
                    CType(f, FrmIngresar).btnAceptar.PerformClick()
                ElseIf TypeOf f Is FrmLiquidacionOrden Then
                    ' The settlement form also takes a queue entry, whose value is ignored.
                    ' Entries must be queued in the exact order the forms appear.
                    CType(f, FrmLiquidacionOrden).btnLiquidar.PerformClick()
                Else
                    ' The message text is read from a private field by reflection. A form without
                    ' that field still adds an entry, so Mensajes keeps one entry per message
                    ' answered.
                    Mensajes.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                    f.DialogResult = CType(r, DialogResult)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing stops the timer, so dialogs opened after the Using block are no longer
            ' answered.
            reloj.Dispose()
        End Sub
    End Class

    ''' <summary>Opens a screen from the main window's menu, as a user does.</summary>
    Private Shared Function Abrir(Of T As Form)(ppal As FrmPrincipal, item As ToolStripMenuItem) As T
        ppal.Show()
        item.PerformClick()
        ' DoEvents lets the messages posted by the click run before MDI children are read. Last
        ' takes the newest child when one of the same type is already open.
        Application.DoEvents()
        Return ppal.MdiChildren.OfType(Of T).Last
    End Function

    ''' <summary>Raises a control's protected event (OnLeave, OnKeyDown, OnCellDoubleClick...).</summary>
    Private Shared Sub Disparar(ctrl As Object, metodo As String, args As EventArgs)
        ' The protected On... method is looked up with the argument's own type, so the event args
        ' passed must be of the parameter's type.
        ctrl.GetType.GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType}, Nothing).Invoke(ctrl, {args})
    End Sub

    ''' <summary>Chooses the vendor, a custom range and the period, then Buscar.</summary>
    Private Shared Sub Buscar(frm As FrmPagoComisiones, vendedor As String, desde As Date, hasta As Date, Optional periodo As String = "SEMANAL")
        ' The custom range is selected first; then the two date pickers hosted in the tool strip
        ' are set in order, start then end.
        frm.cbxSeleccionFecha.SelectedItem = "Personalizar..."
        Dim dtp = frm.ToolStrip1.Items.OfType(Of ToolStripControlHost).Select(Function(h) h.Control).OfType(Of DateTimePicker).ToList
        dtp(0).Value = desde
        dtp(1).Value = hasta
        frm.cbxPeriodoComision.ComboBox.SelectedItem = periodo
        ' The vendor is matched by its display name, and Single fails if no vendor or more than
        ' one has that name.
        frm.cbxVendedor.ComboBox.SelectedItem = frm.cbxVendedor.ComboBox.Items.Cast(Of usuario_sucursal).Single(Function(u) u.v_ApeyNom = vendedor)
        frm.btnBuscar.PerformClick()
    End Sub

    Private Shared Function Filas(Of T)(dgv As DataGridView) As List(Of T)
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, T)).ToList
    End Function

    Private Shared Function N(importe As Decimal) As String
        ' Invariant "0.##" drops trailing zeros: 780.00 gives "780" and 9.50 gives "9.5".
        Return importe.ToString("0.##", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function C2(importe As Decimal) As String
        ' The current culture's currency format, the same one the form uses. This keeps label
        ' expectations independent of the machine's symbols.
        Return String.Format("{0:C2}", importe)
    End Function

    Private Shared Function Anticipos(entidad_id As Integer) As Decimal
        ' Builds ClsAnticipos for a supplier with only its entity id set and returns the advances
        ' total it loads.
        Return New ClsAnticipos(ClsVariablesSesion.Instancia) With {.Proveedor = New proveedor With {.entidad_id = entidad_id}}.CargarAnticiposProveedor(True)
    End Function

    <Fact>
    Public Sub PagoComisionesBuscaLasComisionesYConfirmaLaOrdenYSuLiquidacion()
        Using ppal As New FrmPrincipal, dlg As New Respuestas(DialogResult.Yes, DialogResult.Yes)
            Dim frm = Abrir(Of FrmPagoComisiones)(ppal, ppal.mnuPagoComisiones)
            Buscar(frm, "GARCIA, PABLO", Semana, Semana.AddDays(6))
            ' Cash 5% of 8000; NBCH in 6 instalments 13% of 6000 (the 1000 refinancing does not count); the combo 6% of 4000.
            Dim fp = Filas(Of PagoComsision)(frm.dgvVentasFormasPago)
            ' Commission = base × rate: 8000 × 5% = 400. The card line totals 7000, but its 1000
            ' refinancing is left out of the base, so 6000 × 13% = 780.
            Assert.Equal({"EFECTIVO (0 cuotas)|8000|0|5|400", "NBCH (6 cuotas)|7000|1000|13|780"},
                         fp.Select(Function(x) String.Join("|", x.descripcion, N(x.totalFpago), N(x.totalRefinanciado), N(x.comisionPorcentaje), N(x.comisionImporte))))
            ' FormattedValue applies the grid's own cell formats: currency for the amounts and two
            ' decimals for the rate.
            Assert.Equal({"EFECTIVO (0 cuotas)", "$8.000,00", "5,00", "$400,00"}, {0, 1, 4, 5}.Select(Function(i) frm.dgvVentasFormasPago.Rows(0).Cells(i).FormattedValue))
            Dim combo = Filas(Of PagoComsision)(frm.dgvVentasCombo).Single
            ' The combo line starts with the quantity read from invoice 8003's line. 4000 × 6% =
            ' 240.
            Assert.Equal("(# " & CDec(BD.Escalar("SELECT cantidad FROM factura_linea WHERE factura_id = 8003")) & ") COMBO DORMITORIO|8002|6|240",
                         String.Join("|", combo.descripcion, combo.ID, N(combo.comisionPorcentaje), N(combo.comisionImporte)))
            ' The commissions add to 400 + 780 + 240 = 1420, and the amount to pay starts equal to
            ' that.
            Assert.Equal(C2(1420), frm.lblTotalComisiones.Text)
            Assert.Equal(C2(1420), frm.txtTotalPago.Text)
            ' Billed is 8000 + 7000 less the 1000 refinancing, which gives 14000.
            Assert.Equal(C2(14000), frm.lblTotalFacturado.Text)
            Assert.Equal(C2(18000), frm.lblFacturacionMovil.Text)
            ' The vendor was no supplier: the search registered him, his document without dots as file number.
            Assert.Equal("GARCIA, PABLO|30111222", BD.Escalar("SELECT CONCAT(razon_social, '|', legajo) FROM proveedor WHERE entidad_id = 8001"))
            ' Confirming disables the button, and the last message shown carries the payment order
            ' number.
            frm.btnConfirmar.PerformClick()
            Assert.False(frm.btnConfirmar.Enabled)
            Assert.Contains("Orden Nro.: ", dlg.Mensajes.Last)
        End Using
        ' Confirming wrote one purchase invoice with one line per commission row (two methods plus
        ' the combo), totalling 1420.
        Assert.Equal("B|0001-00000001|3|1420.00", BD.Escalar("SELECT CONCAT(f.tipo, '|', f.nro_factura, '|', COUNT(*), '|', CAST(SUM(l.cantidad * l.precio) AS DECIMAL(14,2))) FROM factura f " &
                                                            "JOIN factura_linea l ON l.factura_id = f.id WHERE f.entidad_id = 8001 AND f.tipo_factura = 'COMPRA' GROUP BY f.id"))
        ' The order paid the invoice and was settled from the suppliers' cash; each entry balances.
        Assert.Equal("1420.00|8002", BD.Escalar("SELECT CONCAT(o.importe, '|', o.forma_pago_id) FROM orden_pago o JOIN proveedor p ON p.id = o.proveedor_id WHERE p.entidad_id = 8001"))
        ' On account 8001 the invoice's credit and the order's debit cancel out, so the vendor
        ' owes and is owed nothing.
        Assert.Equal(0D, CDec(BD.Escalar("SELECT SUM(haber - debe) FROM libro_diario WHERE entidad_id = 8001 AND cuenta_id = 8001")))
        ' All of the entity's journal entries balance to zero across three processes.
        Assert.Equal("0.00/3", BD.Escalar("SELECT CONCAT(SUM(l.debe - l.haber), '/', COUNT(DISTINCT l.proceso_id)) FROM libro_diario l WHERE l.entidad_id = 8001"))
    End Sub

    <Fact>
    Public Sub DlgProveedorBuscaPorNombreYAbreLaGestionConSusPestanasYSaldos()
        Using ppal As New FrmPrincipal, dlg As New Respuestas
            Dim frm = Abrir(Of DlgProveedor)(ppal, ppal.mnuBuscarProveedores)
            ' The lowercase filter still finds the uppercase supplier name.
            frm.txtFiltro.Text = "norte"
            frm.tsbBuscar.PerformClick()
            Assert.Equal({"DISTRIBUIDORA NORTE SA|P-001"}, frm.dgvProveedores.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & "|" & r.Cells(1).Value))
            ' The double-click handler on row 0 opens the supplier's management window as an MDI
            ' child.
            Disparar(frm.dgvProveedores, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
            Dim gestion = ppal.MdiChildren.OfType(Of FrmGestionProveedor).Single
            gestion.Show()
            ' Showing the form and running pending messages lets its tabs and labels load before
            ' they are read.
            Application.DoEvents()
            Assert.Equal("Gestión del proveedor: DISTRIBUIDORA NORTE SA", gestion.Text)
            Assert.Equal({"Remitos", "Facturas de compra", "Órdenes de pago", "Órdenes de compra", "Cuenta corriente"},
                         gestion.tabProveedor.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            ' Owed: invoices 5000 + 3000, less the order's 3000; the order also left a 500 advance.
            Assert.Equal("CTA.CTE." & vbNewLine & C2(5000), gestion.lblCtaCte.Text)
            ' Debt is shown in red and the advance in green.
            Assert.Equal(Color.IndianRed, gestion.lblCtaCte.ForeColor)
            Assert.Equal("ANTICIPOS" & vbNewLine & C2(500), gestion.lblAnticipo.Text)
            Assert.Equal(Color.Green, gestion.lblAnticipo.ForeColor)
            Dim grilla = Function(i As Integer) gestion.tabProveedor.TabPages(i).Controls.OfType(Of DataGridView).Single
            ' One delivery note, two invoices, the settled order with its method, the pending purchase order only.
            Assert.Equal({1, 2, 1, 1}, {0, 1, 2, 3}.Select(Function(i) grilla(i).Rows.Count))
            ' DataBoundItem is typed Object, so FormaDePago, Numero and Saldo are read through
            ' late binding.
            Assert.Equal("CAJA PROVEEDORES", grilla(2).Rows(0).DataBoundItem.FormaDePago)
            Assert.Equal("00000010", grilla(3).Rows(0).DataBoundItem.Numero)
            ' The account: the previous balance, then each movement with its running balance.
            Assert.Equal({0D, 5000D, 8000D, 5000D}, grilla(4).Rows.Cast(Of DataGridViewRow).Select(Function(r) CDec(r.DataBoundItem.Saldo)))
            gestion.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DlgVendedorListaSoloLosProveedoresQueSonUsuarios()
        Using ppal As New FrmPrincipal, dlg As New Respuestas
            Dim prov = Abrir(Of DlgProveedor)(ppal, ppal.mnuBuscarProveedores)
            prov.tsbBuscar.PerformClick()
            Dim todos = Filas(Of proveedor)(prov.dgvProveedores).Select(Function(p) p.v_ProveedorAyN).ToList
            Assert.Contains("DISTRIBUIDORA SUR SRL", todos)
            Assert.Contains("MORENO, LUCIA", todos)
            Dim frm = Abrir(Of DlgVendedor)(ppal, ppal.mnuVendedores)
            Assert.Equal("Vendedores", frm.Text)
            ' In vendor mode the file-number box is hidden.
            Assert.False(frm.txtLegajo.Visible)
            frm.tsbBuscar.PerformClick()
            Dim vendedores = Filas(Of proveedor)(frm.dgvProveedores)
            Assert.Contains("MORENO, LUCIA", vendedores.Select(Function(p) p.v_ProveedorAyN))
            Assert.All(vendedores, Sub(p) Assert.True(p.v_EsUsuario))
            ' The vendor list is a strict subset of all suppliers, and each vendor listed is a
            ' user.
            Assert.True(vendedores.Count < todos.Count)
            ' Suppliers that match but are not users give the no-results notice, once.
            frm.txtFiltro.Text = "DISTRIBUIDORA"
            frm.tsbBuscar.PerformClick()
            Assert.Equal(0, frm.dgvProveedores.Rows.Count)
            ' Exactly one message was answered: the no-results notice for the filter that matched
            ' only suppliers who are not users.
            Assert.Equal({"No se encontraron resultados."}, dlg.Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub LasComisionesSiguenElCorteLasCuotasYElPeriodo()
        Dim moreno As New entidad
        ' Loads entity 8002, the vendor whose commissions are computed below.
        moreno.FillByEntidad(8002, ClsVariablesSesion.Instancia.getConn)
        Dim cls As New ClsVendedor
        ' The lambda reads the list again on each call, so it always reflects the latest
        ' CargarListasPagoComision.
        Dim filas = Function() cls.LstFormaPagoComision.Select(Function(x) x.descripcion & ":" & N(x.comisionPorcentaje) & ":" & N(x.comisionImporte)).ToList
        ' Her 12000 and the 6000 of her mobile's seller pass the weekly 15000; NBCH in 18 instalments keeps its rule's 9%.
        cls.CargarListasPagoComision(Semana, Semana.AddDays(6), moreno, "SEMANAL")
        ' InfoParaMostrar is Shared, so each check reads what the latest load left there.
        Assert.True(ClsVendedor.InfoParaMostrar.PasoCorte)
        Assert.Equal(18000D, ClsVendedor.InfoParaMostrar.TotalFacturadoMovil)
        ' Cash 10000 × 5% = 500, and card 2000 × 9% = 180; the combo list stays empty.
        Assert.Equal({"EFECTIVO (0 cuotas):5:500", "NBCH (18 cuotas):9:180"}, filas())
        Assert.Empty(cls.LstComboPagoComision)
        ' One day without the mobile's sale falls short: the weekly default 10%.
        cls.CargarListasPagoComision(Semana.AddDays(6), Semana.AddDays(6), moreno, "SEMANAL")
        Assert.False(ClsVendedor.InfoParaMostrar.PasoCorte)
        ' Only the 2000 card sale falls on that day, so 2000 × 10% = 200.
        Assert.Equal({"NBCH (18 cuotas):10:200"}, filas())
        ' September passes the monthly 100000: a flat 2%; only the weekly period lists combos.
        cls.CargarListasPagoComision(New Date(2026, 9, 1), New Date(2026, 9, 30), moreno, "MENSUAL")
        ' Cash 100000 × 2% = 2000, and card 2000 × 2% = 40.
        Assert.Equal({"EFECTIVO (0 cuotas):2:2000", "NBCH (18 cuotas):2:40"}, filas())
        Assert.Empty(cls.LstComboPagoComision)
        ' Short of the monthly threshold nothing is paid.
        cls.CargarListasPagoComision(Semana, Semana.AddDays(6), moreno, "MENSUAL")
        ' The same week under the monthly period stays below the monthly threshold, so each
        ' commission is 0.
        Assert.All(cls.LstFormaPagoComision, Sub(x) Assert.Equal(0D, x.comisionImporte))
        ' An invoice of 10000 paid 4000 in cash and 6000 by NBCH in 6: each method takes its share of the lines.
        BD.Escalar("INSERT INTO factura (id, nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id) VALUES (8091, '0001-00008091', 'B', '2026-10-15', 8101, 8002, 1);" &
                   " INSERT INTO factura_linea (factura_id, producto_id, producto_stk_id, servicio_id, descripcion, cantidad, precio) VALUES (8091, 8001, 8001, 0, 'HELADERA', 1, 10000);" &
                   " INSERT INTO pago (id, factura_id, forma_pago_id, importe) VALUES (8091, 8091, 1, 4000), (8092, 8091, 11410003, 6000); INSERT INTO pago_ctacte (pago_id, cuotas) VALUES (8091, 0), (8092, 6)")
        Try
            cls.CargarListasPagoComision(New Date(2026, 10, 1), New Date(2026, 10, 31), moreno, "MENSUAL")
            Assert.Equal({"EFECTIVO (0 cuotas):4000", "NBCH (6 cuotas):6000"}, cls.LstFormaPagoComision.Select(Function(x) x.descripcion & ":" & N(x.totalFpago)))
        Finally
            ' The cleanup runs even when an assertion fails, and deletes child rows before the
            ' invoice, so later tests see the seed unchanged.
            BD.Escalar("DELETE FROM pago_ctacte WHERE pago_id IN (8091, 8092); DELETE FROM pago WHERE factura_id = 8091; DELETE FROM factura_linea WHERE factura_id = 8091; DELETE FROM factura WHERE id = 8091")
        End Try
    End Sub

    <Fact>
    Public Sub GastosAnticipoPorPagoDeMasYSaldoPorPagoDeMenos()
        ' IFNULL gives 0 when the vendor has no entries on that account yet.
        Dim saldo = Function() CDec(BD.Escalar("SELECT IFNULL(SUM(haber - debe), 0) FROM libro_diario WHERE entidad_id = 8002 AND cuenta_id = 8001"))
        Dim ordenes = Function() CInt(BD.Escalar("SELECT COUNT(*) FROM orden_pago WHERE proveedor_id = 8002"))
        ' Balances and counts are taken before the test, so the checks below compare only what
        ' this test adds.
        Dim anticipoAntes = Anticipos(8002), saldoAntes = saldo(), ordenesAntes = ordenes()
        ' The three amounts go to the three expense prompts in the order they open; the Yes and No
        ' answers go to the two confirmations' dialogs in turn.
        Using ppal As New FrmPrincipal, dlg As New Respuestas(250D, -100D, 30D, DialogResult.Yes, DialogResult.No, DialogResult.Yes, DialogResult.No)
            Dim frm = Abrir(Of FrmPagoComisiones)(ppal, ppal.mnuPagoComisiones)
            ' Enter with no vendor does not search: it clears.
            frm.cbxVendedor.ComboBox.SelectedIndex = -1
            ' Enter with no vendor selected clears the grids instead of searching, and confirming
            ' stays disabled.
            Disparar(frm.cbxVendedor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(0, frm.dgvVentasFormasPago.Rows.Count)
            Assert.False(frm.btnConfirmar.Enabled)
            ' Before a search there is nothing to total: Recalcular does nothing.
            frm.btnRecalcular.PerformClick()
            Buscar(frm, "MORENO, LUCIA", Semana, Semana.AddDays(6))
            Assert.Equal(C2(anticipoAntes), frm.lblAnticiposAnteriores.Text)
            ' Only the "GASTOS VENTA" types are offered; an expense adds, a negative one deducts, and one can be removed.
            Assert.Equal({"COMBUSTIBLE", "TELEFONIA", "VIATICOS"}, frm.btnAgregarGasto.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            frm.btnAgregarGasto.DropDownItems(0).PerformClick()
            frm.btnAgregarGasto.DropDownItems(1).PerformClick()
            frm.btnAgregarGasto.DropDownItems(2).PerformClick()
            ' The expenses add up to 250 - 100 + 30 = 180.
            Assert.Equal(C2(180), frm.lblTotalGastos.Text)
            ' The last row removed: the grid keeps the other two and the totals follow.
            frm.dgvGastos.CurrentCell = frm.dgvGastos.Rows(2).Cells(0)
            frm.btnQuitarGasto.PerformClick()
            Assert.Equal({"COMBUSTIBLE", "TELEFONIA"}, Filas(Of factura_linea)(frm.dgvGastos).Select(Function(l) l.descripcion))
            Assert.Equal(C2(150), frm.lblTotalGastos.Text)
            ' Commissions of 680 (500 + 180) plus expenses of 250 - 100 = 150 give 830.
            Assert.Equal(C2(830), frm.lblTotal.Text)
            frm.dgvGastos.CurrentCell = frm.dgvGastos.Rows(0).Cells(0)
            frm.btnQuitarGasto.PerformClick()
            ' With only the -100 expense left, the total is 680 - 100 = 580.
            Assert.Equal(C2(580), frm.lblTotal.Text)
            ' An emptied amount goes back to the total; paying 1000 leaves 420 as an advance.
            frm.txtTotalPago.Text = ""
            Disparar(frm.txtTotalPago, "OnLeave", EventArgs.Empty)
            ' Leaving the box empty puts the total of 580 back in it.
            Assert.Equal(C2(580), frm.txtTotalPago.Text)
            frm.txtTotalPago.Text = "1000"
            Disparar(frm.txtTotalPago, "OnLeave", EventArgs.Empty)
            ' Paying 1000 against 580 leaves 420 as an advance.
            Assert.Equal(C2(420), frm.lblAnticipos.Text)
            frm.btnConfirmar.PerformClick()
            Assert.Equal(anticipoAntes + 420D, Anticipos(8002))
            ' A payment above the total adds to the advances and leaves the account balance
            ' unchanged.
            Assert.Equal(saldoAntes, saldo())
            Assert.Equal("TELEFONIA|-100.00", BD.Escalar("SELECT CONCAT(l.descripcion, '|', l.precio) FROM factura_linea l JOIN factura f ON f.id = l.factura_id " &
                                                         "WHERE f.entidad_id = 8002 AND l.gasto_tipo_id > 0 ORDER BY l.id DESC LIMIT 1"))
            ' Paying 500 of 680 leaves 180 owed.
            Buscar(frm, "MORENO, LUCIA", Semana, Semana.AddDays(6))
            frm.txtTotalPago.Text = "500"
            Disparar(frm.txtTotalPago, "OnLeave", EventArgs.Empty)
            ' A new search brings back 680 with no expenses; paying 500 of it leaves 180 owed.
            frm.btnConfirmar.PerformClick()
        End Using
        Assert.Equal(saldoAntes + 180D, saldo())
        Assert.Equal(ordenesAntes + 2, ordenes())
        ' The two newest orders are 1000 and 500, both with forma_pago_id 0.
        Assert.Equal("1000.00/0,500.00/0", BD.Escalar("SELECT GROUP_CONCAT(importe, '/', forma_pago_id ORDER BY id) FROM (SELECT * FROM orden_pago WHERE proveedor_id = 8002 ORDER BY id DESC LIMIT 2) o"))
    End Sub

    <Fact>
    Public Sub ElPorcentajeEditadoSeGuardaEnSuComisionYSeOfreceEnLaProximaBusqueda()
        ' Reads the stored rates of commission rules 1 and 3 as "id:rate" pairs.
        Dim porcentajes = Function() BD.Escalar("SELECT GROUP_CONCAT(id, ':', porcentaje ORDER BY id) FROM comision WHERE id IN (1, 3)")
        Try
            Using ppal As New FrmPrincipal, dlg As New Respuestas(7D, DialogResult.Yes, DialogResult.No)
                Dim frm = Abrir(Of FrmPagoComisiones)(ppal, ppal.mnuPagoComisiones)
                Buscar(frm, "MORENO, LUCIA", Semana, Semana.AddDays(6))
                ' A double-click on cash asks for its percentage: 7% of 10000; the totals follow.
                frm.dgvVentasFormasPago.CurrentCell = frm.dgvVentasFormasPago.Rows(0).Cells(0)
                ' A double-click on the rate column opens the input prompt, which types 7.
                Disparar(frm.dgvVentasFormasPago, "OnCellDoubleClick", New DataGridViewCellEventArgs(4, 0))
                ' 10000 × 7% = 700.
                Assert.Equal("EFECTIVO (0 cuotas):7:700", Filas(Of PagoComsision)(frm.dgvVentasFormasPago).Select(Function(x) x.descripcion & ":" & N(x.comisionPorcentaje) & ":" & N(x.comisionImporte)).First)
                ' 700 + 180 = 880, and with no expenses the total is the same.
                Assert.Equal(C2(880), frm.lblTotalComisiones.Text)
                Assert.Equal(C2(880), frm.lblTotal.Text)
                ' The NBCH rule changed meanwhile; this payment kept its 9%, so it does not write it back.
                BD.Escalar("UPDATE comision SET porcentaje = 9.5 WHERE id = 3")
                frm.btnRecalcular.PerformClick()
                frm.btnConfirmar.PerformClick()
                Assert.False(frm.btnConfirmar.Enabled)
                ' Confirming stored the edited cash rate as 7 and left rule 3 at 9.5 rather than
                ' writing 9 back.
                Assert.Equal("1:7.00,3:9.50", porcentajes())
                Buscar(frm, "MORENO, LUCIA", Semana, Semana.AddDays(6))
                ' The next search offers the stored rates: 7% on cash and 2000 × 9.5% = 190 on the
                ' card.
                Assert.Equal({"EFECTIVO (0 cuotas):7:700", "NBCH (18 cuotas):9.5:190"},
                             Filas(Of PagoComsision)(frm.dgvVentasFormasPago).Select(Function(x) x.descripcion & ":" & N(x.comisionPorcentaje) & ":" & N(x.comisionImporte)))
            End Using
        Finally
            ' Puts both rates back to 5 and 9 even if an assertion failed.
            BD.Escalar("UPDATE comision SET porcentaje = CASE id WHEN 1 THEN 5 ELSE 9 END WHERE id IN (1, 3)")
        End Try
    End Sub

End Class
