' Branch management form with tabs for stock replenishment transfers, sales invoices and received
' or sent delivery notes, plus a purchase-order page added only when the user has permission for
' it. Each search calls a loader on the shared ClsGestionSucursal instance, then filters the list
' the loader leaves on it and binds a SortList of the result to the tab's grid. Selecting exactly
' one master row fills that tab's detail grids. The replenishment and delivery-note searches both
' read Cls.lstRemito right after their own load, so the load must always run before the filter. A
' "grouped lines" checkbox on each of those two tabs chooses which detail grid is shown.
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports base.ClsTipoMovimiento
Imports modEntities
Imports modReportes
Imports modStock
Imports modCompras
Imports modFunciones
Imports modEstilos
Imports modPermisos

Partial Public Class FrmGestionSucursal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the lists that the Cargar methods fill (lstRemito, lstFactura); the Buscar methods
    ''' read them only after calling the matching loader.
    ''' </summary>
    Dim Cls As New ClsGestionSucursal
    ''' <summary>
    ''' Carries the replenishment remito selected in dgvReposiciones; getRemitoLineas works from
    ''' this Remito, so it is assigned before each call and cleared when no single row is selected.
    ''' </summary>
    Dim ClsModCompraRemito As New ClsRemitosProveedor

    Dim facturaCompra As Boolean = True
    ''' <summary>
    ''' Direction passed first to CargarListaRemitos: True after the received link and False after
    ''' the sent link.
    ''' </summary>
    Dim remitosRecibidos As Boolean = True
    Dim pedidosRecibidos As Boolean = True

    ''' <summary>
    ''' The invoice grid binds once to this BindingSource in Load; later searches only swap its
    ''' DataSource and reset bindings, so the grid's binding stays in place.
    ''' </summary>
    Dim bgsFactura As New BindingSource
    Dim bgsOrdenes As New BindingSource

    Public Sub New()
        InitializeComponent()
        Inicializar()
    End Sub

    Private Sub Inicializar()
        dgvFacturasVenta.AutoGenerateColumns = False
        dgvLineasFacturaVenta.AutoGenerateColumns = False
        dgvPagosFacturaVenta.AutoGenerateColumns = False
        dgvRemitos.AutoGenerateColumns = False
        dgvRemitoLineaAgrupado.AutoGenerateColumns = False
        dgvHojaRuta.AutoGenerateColumns = False
        dgvComprobantesHoja.AutoGenerateColumns = False
        dgvHRcomprobantesDetalle.AutoGenerateColumns = False
        dgvReposiciones.AutoGenerateColumns = False
        dgvRemitoLineaRepoAgrupado.AutoGenerateColumns = False

        ' Pages are removed and re-added in this order, so Reposición is shown first, matching the
        ' replenishment search that Load runs at the end.
        tabGestion.TabPages.Clear()
        tabGestion.TabPages.Add(Me.tabReposicion)
        tabGestion.TabPages.Add(Me.tabVentas)
        tabGestion.TabPages.Add(Me.tabRemitos)

        frmOrdenesDeCompra = New FrmAutorizarOrdenesCompraNuevo
        ' The orders page is initialised and appended only when the permission check passes;
        ' otherwise the form has just the three pages above.
        If ClsPermisos.getPermisoForm(frmOrdenesDeCompra) Then
            frmOrdenesDeCompra.Iniciar()
            tabGestion.TabPages.Add(frmOrdenesDeCompra.Pestaña)
        End If

    End Sub

    Private Sub FrmGestionSucursal_Load(sender As Object, e As EventArgs) Handles Me.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        WindowState = FormWindowState.Maximized
        ' Caption shows the session branch name and the user name in upper case.
        Text = "Gestión de: " + ClsVariablesSesion.Instancia.Sucursal.v_EmpresaSucursal + " - " + ClsVariablesSesion.Instancia.Usuario.usuario.ToUpper()
        ' Fill the date pickers before any search runs, because every search reads them.
        SetearFechas()

        '### DATA SOURCES ###
        dgvFacturasVenta.DataSource = bgsFactura

        With cbxSucursalesRemito
            .DisplayMember = "v_EmpresaSucursal"
            .ValueMember = "id"
            .DataSource = Cls.CargarSucursales()
        End With

        With cbxDepositoOrigen
            .DisplayMember = "nombre"
            .ValueMember = "id"
            ' Each deposit combo gets its own list from a separate GetDepositos call; if both were
            ' bound to one list object they would share a binding position and always show the
            ' same deposit.
            .DataSource = Cls.GetDepositos(ClsVariablesSesion.Instancia.Sucursal, True)
        End With

        With cbxDepositoDestino
            .DisplayMember = "nombre"
            .ValueMember = "id"
            .DataSource = Cls.GetDepositos(ClsVariablesSesion.Instancia.Sucursal, True)
        End With

        Dim tsmi As ToolStripMenuItem
        ' Adds one checked menu item per client category of the user, with the category object in
        ' Tag; BuscarFacturasVenta keeps only invoices whose client category is among the checked
        ' Tags, so at start no category is filtered out.
        For Each cp As cliente_categoria In ClsVariablesSesion.Instancia.Usuario.vLstClienteCategoria

            'dibujamos los items del menu
            tsmi = New ToolStripMenuItem
            tsmi.Name = "tsmi_" & cp.id
            tsmi.Checked = True
            tsmi.Text = cp.categoria
            tsmi.Tag = cp
            tsmi.Enabled = True
            tsmi.Visible = True
            AddHandler tsmi.Click, AddressOf tsmiCategorias_Click
            'agregamos al menu
            tsmiCategorias.DropDownItems.Add(tsmi)

        Next
        tsmiCategorias.Visible = True
        MenuStrip1.Items.Add(tsmiCategorias)
        MenuStrip1.Refresh()

        ' The selected state is passed as a string to CargarFacturas on each invoice search.
        cbxFacturaEstados.DataSource = Cls.GetFacturaEstados()

        ' Runs after the deposit combos are filled, because the search reads their SelectedValue.
        BuscarReposiciones()

    End Sub

    ''' <summary>
    ''' Both ends of every range get the same ClsMain.FechaHora instant, so each tab starts with
    ''' Desde equal to Hasta, which still passes the Desde &lt;= Hasta check in BuscarReposiciones.
    ''' </summary>
    Private Sub SetearFechas()
        Dim fechaDesde = ClsMain.FechaHora
        Dim fechaHasta = ClsMain.FechaHora

        Me.dtpDesdeVenta.Value = fechaDesde
        Me.dtpDesdeRem.Value = fechaDesde
        Me.dtpDesdeReposiciones.Value = fechaDesde
        Me.dtpDesdeHoja.Value = fechaDesde

        Me.dtpHastaVenta.Value = fechaHasta
        Me.dtpHastaRem.Value = fechaHasta
        Me.dtpHastaReposiciones.Value = fechaHasta
        Me.dtpHastaHoja.Value = fechaHasta
    End Sub


    ''' <summary>
    ''' Each tab reloads its grid every time it is selected; Remitos goes through the received-link
    ''' handler, so coming back to it always shows received notes again.
    ''' </summary>
    Private Sub tabGestion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabGestion.SelectedIndexChanged

        Select Case tabGestion.SelectedTab.Name()
            Case tabVentas.Name
                BuscarFacturasVenta()
            Case tabRemitos.Name
                lklRemRecibidos_LinkClicked(Nothing, Nothing)
            Case tabHojaRuta.Name
                BuscarHojas()
            Case tabReposicion.Name
                BuscarReposiciones()
            Case Else
        End Select
        ' Outside the named tabs the grouped-lines boxes are put back to checked; if that changes
        ' a box, its CheckedChanged handler refreshes the detail of a single selected row.
        If Not tabGestion.SelectedTab.Name = tabRemitos.Name Then
            chkRemitoLineaRepoAgrupado.Checked = True
        End If
        If Not tabGestion.SelectedTab.Name = tabReposicion.Name Then
            chkRemitoLineaAgrupado.Checked = True
        End If
    End Sub

#Region "Reposición"
    Private Sub BuscarReposiciones()
        ' DoEvents lets the wait cursor paint before the query blocks the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' An inverted range skips the search and leaves the grid as it was; for example Desde on
        ' the 10th and Hasta on the 9th does nothing.
        If dtpDesdeReposiciones.Value <= dtpHastaReposiciones.Value Then
            ' Forcing the box to checked means the grouped flag passed to the loader on the next
            ' line is always True here.
            Me.chkRemitoLineaRepoAgrupado.Checked = True
            ' If a deposit combo has no selection, CInt of Nothing gives 0.
            Cls.CargarListaReposicion(dtpDesdeReposiciones.Value, dtpHastaReposiciones.Value, CInt(Me.cbxDepositoOrigen.SelectedValue), CInt(Me.cbxDepositoDestino.SelectedValue), chkRemitoLineaRepoAgrupado.Checked)
            ' Keeps remitos whose number contains the trimmed filter text; with an empty box every
            ' remito passes.
            dgvReposiciones.DataSource = New SortList(Of remito)(Cls.lstRemito.Where(Function(x) x.num_remito.Contains(txtNroRemito.Text.Trim())).ToList())
            If dgvReposiciones.RowCount = 0 Then
                ' The detail grid is cleared by hand because an empty master grid leaves the last
                ' detail in place.
                dgvRemitoLineaRepoAgrupado.DataSource = Nothing
            End If
        End If
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Only the destination combo reruns the search on change; a new origin deposit needs the
    ''' search button.
    ''' </summary>
    Private Sub cbxDepositoDestino_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDepositoDestino.SelectedIndexChanged
        BuscarReposiciones()
    End Sub

    Private Sub btnBuscarReposiciones_Click(sender As Object, e As EventArgs) Handles btnBuscarReposiciones.Click
        BuscarReposiciones()
    End Sub

    Private Sub chkRemitoLineaRepoAgrupado_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemitoLineaRepoAgrupado.CheckedChanged
        ' Refreshes the detail only when exactly one row is selected, matching the condition in
        ' the selection handler.
        If dgvReposiciones.CurrentRow IsNot Nothing Then
            If dgvReposiciones.SelectedRows.Count = 1 Then
                dgvReposiciones_SelectionChanged(Nothing, Nothing)
            End If
        End If
    End Sub
    Dim remitoAnteriorSeleccionadoId As Integer = 0
    Dim tipoHr As String = "todas"
    ''' <summary>
    ''' With exactly one row selected, loads its lines in grouped or movement form; any other
    ''' selection clears the detail and the title.
    ''' </summary>
    Private Sub dgvReposiciones_SelectionChanged(sender As Object, e As EventArgs) Handles dgvReposiciones.SelectionChanged
        If dgvReposiciones.CurrentRow IsNot Nothing AndAlso dgvReposiciones.SelectedRows.Count = 1 Then
            ClsModCompraRemito.Remito = CType(Me.dgvReposiciones.CurrentRow.DataBoundItem, remito)

            If Not remitoAnteriorSeleccionadoId = ClsModCompraRemito.Remito.id Then
                remitoAnteriorSeleccionadoId = ClsModCompraRemito.Remito.id
            End If

            ' Exactly one panel is collapsed: grouped mode shows the Panel1 grid and movement mode
            ' shows the Panel2 grid.
            Me.splDetalleRemitoRepo.Panel1Collapsed = Not Me.chkRemitoLineaRepoAgrupado.Checked
            Me.splDetalleRemitoRepo.Panel2Collapsed = Me.chkRemitoLineaRepoAgrupado.Checked
            If chkRemitoLineaRepoAgrupado.Checked Then
                ' Grouped lines are sorted by description after binding; the other grid is cleared
                ' so it shows nothing stale.
                Me.dgvRemitoLineaRepoAgrupado.DataSource = New SortList(Of remitoLineaViewModel)(ClsModCompraRemito.getRemitoLineas(chkRemitoLineaRepoAgrupado.Checked))
                Me.dgvRemitoLineaRepoAgrupado.Sort(colRemitoAgrupadoRepoDesc, System.ComponentModel.ListSortDirection.Ascending)
                Me.dgvRemitoMovimientoRepo.DataSource = Nothing
            Else
                ' Movement lines are sorted by code, and the grouped grid is emptied.
                Me.dgvRemitoMovimientoRepo.DataSource = New SortList(Of remitoLineaViewModel)(ClsModCompraRemito.getRemitoLineas(chkRemitoLineaRepoAgrupado.Checked))
                Me.dgvRemitoMovimientoRepo.Sort(colRemitoRepoMovimientoCodigo, System.ComponentModel.ListSortDirection.Ascending)
                Me.dgvRemitoLineaRepoAgrupado.DataSource = Nothing
            End If
            Me.gbxDetalleRepo.Text = "Detalle Remito Nro.: " + ClsModCompraRemito.Remito.num_remito
        Else
            ClsModCompraRemito.Remito = Nothing
            Me.gbxDetalleRepo.Text = "Detalle"
            Me.dgvRemitoLineaRepoAgrupado.DataSource = Nothing
            Me.dgvRemitoMovimientoRepo.DataSource = Nothing
        End If
    End Sub
    Private Sub btnReimprimirRepo_Click(sender As Object, e As EventArgs) Handles btnReimprimirRepo.Click
        If dgvReposiciones.CurrentRow IsNot Nothing Then

            ' When this returns no value, nothing is printed; otherwise the value picks the
            ' grouped or ungrouped report layout.
            Dim agrupado As Boolean? = ClsRemito.PreguntarRemitoAgrupado()

            If agrupado.HasValue Then

                Dim facConsulta As New FrmConsultaReports
                Dim rptRemito As New rptRemitoReposicion

                If Not agrupado Then
                    ' In ungrouped mode the row's remito has its line list cleared before the
                    ' report loads it.
                    CType(dgvReposiciones.CurrentRow.DataBoundItem, remito).lst_RemitoLinea = Nothing
                End If

                rptRemito.CargarDatos(DirectCast(dgvReposiciones.CurrentRow.DataBoundItem, remito), agrupado.Value)

                facConsulta.ReportViewer1.Report = rptRemito
                facConsulta.ReportViewer1.RefreshReport()
                facConsulta.Show()

            End If
        End If
    End Sub

    Private Sub btnAnularRepo_Click(sender As Object, e As EventArgs) Handles btnAnularRepo.Click

    End Sub

#End Region

#Region "Ventas"

    ''' <summary>
    ''' Gathers the category objects of the checked menu items; unchecking every item leaves this
    ''' list empty, so every invoice is filtered out.
    ''' </summary>
    Private Sub BuscarFacturasVenta()
        Dim cpi = New List(Of cliente_categoria)
        For Each cp As ToolStripMenuItem In tsmiCategorias.DropDownItems.Cast(Of ToolStripMenuItem)().Where(Function(i) i.Checked).ToList
            Dim itemCat As cliente_categoria = DirectCast(cp.Tag, cliente_categoria)
            cpi.Add(itemCat)
        Next
        Cls.CargarFacturas("venta", dtpDesdeVenta.Value, dtpHastaVenta.Value, CStr(cbxFacturaEstados.SelectedValue))

        ' Contains compares with cliente_categoria's Equals, so an invoice is kept only when its
        ' client category matches a menu Tag by that comparison.
        Cls.lstFactura = Cls.lstFactura.FindAll(Function(f) cpi.Contains(f.cliente.cliente_categoria))

        bgsFactura.DataSource = New SortList(Of factura)(Cls.lstFactura)
        ' ResetBindings(False) tells the grid that the whole list changed, not only its schema.
        bgsFactura.ResetBindings(False)
        ' The no-results label shows only when the filter left no rows.
        If dgvFacturasVenta.RowCount = 0 Then
            lblResultadoVentas.Visible = True
        Else
            lblResultadoVentas.Visible = False
        End If
    End Sub

    Private Sub btnBuscarFactura_Click(sender As Object, e As EventArgs) Handles btnBuscarFactura.Click
        BuscarFacturasVenta()
    End Sub

    Private Sub dgvFacturas_SelectionChanged(sender As Object, e As EventArgs)

        If dgvFacturasVenta.CurrentRow IsNot Nothing Then
            dgvLineasFacturaVenta.DataSource = New SortList(Of factura_linea)(CType(dgvFacturasVenta.CurrentRow.DataBoundItem, factura).lst_FacturaLinea)
        Else
            dgvLineasFacturaVenta.DataSource = Nothing
        End If
    End Sub

    Private Sub dgvFacturasVenta_SelectionChanged(sender As Object, e As EventArgs) Handles dgvFacturasVenta.SelectionChanged
        ' Lines and payments are shown only for a single selected invoice.
        If dgvFacturasVenta.SelectedRows.Count = 1 Then
            ' In a Visual Basic anonymous type only Key members take part in equality, so these
            ' lines are grouped by producto_id, precio, cod_bar, promocion_linea_id and
            ' descuento together. cant counts lines, not quantities,
            ' while bonificacion and vSubtotal are summed. For example, three equal lines of one product
            ' give one row with cant 3 and the three subtotals added. The grid columns bind to
            ' these property names, so renaming one empties its column.
            Me.dgvLineasFacturaVenta.DataSource = CType(Me.dgvFacturasVenta.CurrentRow.DataBoundItem, factura).lst_FacturaLinea.GroupBy(Function(l) New With {Key .producto_id = l.Producto_stk.producto_id, Key l.precio, Key l.cod_bar, Key l.promocion_linea_id, Key .descuento = l.Promocion_linea.descuento}, Function(l) l, Function(a, b) New With {Key .producto_id = a.producto_id, Key a.precio, Key a.cod_bar, Key a.promocion_linea_id, Key a.descuento, Key .Group = b}) _
            .Select(Function(x) New With {
                                .cant = x.Group.Count,
                                .descrip = IIf(x.Group.First.descripcion = CType(x.Group.First.Producto_stk, producto).descripcion, x.Group.First.descripcion, x.Group.First.descripcion + " / " + CType(x.Group.First.Producto_stk, producto).descripcion),
                                .Producto = x.Group.First.Producto_stk.Producto,
                                x.Group.First.v_DepositoProd,
                                x.Group.First.precio,
                                .bonificacion = x.Group.Sum(Function(y) (y.bonificacion)),
                                .vSubtotal = x.Group.Sum(Function(y) (y.v_Subtotal)),
                                x.Group.First.iva,
                                x.Group.First.cod_bar,
                                x.Group.First.Producto_stk.producto_id,
                                x.Group.First.producto_stk_id,
                                x.Group.First.promocion_linea_id,
                                x.Group.First.combo_id}).ToList

            ' Payments are bound as the invoice's own list, without grouping.
            Me.dgvPagosFacturaVenta.DataSource = CType(Me.dgvFacturasVenta.CurrentRow.DataBoundItem, factura).lst_Pago
            Me.gbxLineasCompras.Text = "Items de la Factura Nro: " & CType(Me.dgvFacturasVenta.CurrentRow.DataBoundItem, factura).nro_factura
            Me.gbxPagos.Text = "Pagos de la Factura Nro: " & CType(Me.dgvFacturasVenta.CurrentRow.DataBoundItem, factura).nro_factura
        Else

            ' With zero or several invoices selected, both titles lose the number and both detail
            ' grids are emptied.
            Me.gbxLineasCompras.Text = "Items de la Factura Nro: "
            Me.gbxPagos.Text = "Pagos de la Factura Nro: "
            Me.dgvLineasFacturaVenta.DataSource = Nothing
            Me.dgvPagosFacturaVenta.DataSource = Nothing
        End If
    End Sub

    Private Sub btnExportarVentas_Click(sender As Object, e As EventArgs) Handles btnExportarVentas.Click

        ' Export runs only when the grid has rows.
        If dgvFacturasVenta.RowCount > 0 Then
            FuncUtiles.DataGridView2Excel(dgvFacturasVenta)
        End If
    End Sub

#End Region

#Region "Remitos"

    Private Sub BuscarRemitos()
        ' Passes direction, entity mode, date range, branch id and grouped flag; the branch id is
        ' 0 while the combo is hidden, which happens when chkEntidad is checked.
        Cls.CargarListaRemitos(remitosRecibidos, chkEntidad.Checked, Me.dtpDesdeRem.Value, Me.dtpHastaRem.Value, CInt(IIf(cbxSucursalesRemito.Visible, cbxSucursalesRemito.SelectedValue, 0)), chkRemitoLineaAgrupado.Checked)
        dgvRemitos.DataSource = New SortList(Of remito)(Cls.lstRemito.Where(Function(x) x.num_remito.Contains(txtNroRem.Text.Trim())).ToList())
        If dgvRemitos.RowCount = 0 Then
            ' As in the replenishment search, the detail is cleared by hand when no remito
            ' matched.
            dgvRemitoLineaAgrupado.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Colours voided remitos red, including the selection colour, so they stay red while selected.
    ''' </summary>
    Private Sub PintarRemitos()
        For Each r As DataGridViewRow In dgvRemitos.Rows
            If DirectCast(r.DataBoundItem, remito).anulado Then
                r.DefaultCellStyle.BackColor = Color.Red
                r.DefaultCellStyle.SelectionBackColor = Color.Red
            End If
        Next
    End Sub

    Private Sub cbxSucursales_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSucursalesRemito.SelectedIndexChanged
        BuscarRemitos()
    End Sub

    ''' <summary>
    ''' Received mode: bold link, origin and destination-deposit columns, provider label on
    ''' chkEntidad, then a new search; the tab handler calls this with Nothing arguments.
    ''' </summary>
    Private Sub lklRemRecibidos_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklRemRecibidos.LinkClicked

        lklRemRecibidos.Font = New Font("Verdana", 10, FontStyle.Bold)
        lklRemEnviados.Font = New Font("Verdana", 10, FontStyle.Regular)
        gbxRemitos.Text = "Remitos Recibidos"
        remitosRecibidos = True
        colOrigen.Visible = True
        colDestino.Visible = False
        colClienteSuc.Visible = False
        colDepositoOrigen.Visible = False
        colDepositoDestino.Visible = True
        chkEntidad.Text = "Prov."
        BuscarRemitos()

    End Sub

    ''' <summary>
    ''' Sent mode shows destination and origin-deposit columns; colClienteSuc is left as chkEntidad
    ''' last set it.
    ''' </summary>
    Private Sub lklRemEnviados_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklRemEnviados.LinkClicked
        lklRemRecibidos.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklRemEnviados.Font = New Font("Verdana", 10, FontStyle.Bold)
        gbxRemitos.Text = "Remitos Enviados"
        remitosRecibidos = False
        colOrigen.Visible = False
        colDestino.Visible = True
        colDepositoOrigen.Visible = True
        colDepositoDestino.Visible = False
        chkEntidad.Text = "Clientes"
        BuscarRemitos()
    End Sub

    Private Sub btnBuscarRem_Click(sender As Object, e As EventArgs) Handles btnBuscarRem.Click
        BuscarRemitos()
    End Sub

    Private Sub chkClientes_CheckedChanged(sender As Object, e As EventArgs) Handles chkEntidad.CheckedChanged
        ' Checking chkEntidad hides the branch combo, so BuscarRemitos sends branch 0 and shows
        ' the client/branch column instead.
        If chkEntidad.Checked Then
            cbxSucursalesRemito.Visible = False
            colClienteSuc.Visible = True
        Else
            cbxSucursalesRemito.Visible = True
            colClienteSuc.Visible = False
        End If
        BuscarRemitos()
    End Sub
    Private Sub chkRemitoLineaAgrupado_CheckedChanged(sender As Object, e As EventArgs) Handles chkRemitoLineaAgrupado.CheckedChanged
        ' Re-runs the remitos selection handler only for a single selected row, so the detail
        ' follows the new grouping choice.
        If dgvRemitos.CurrentRow IsNot Nothing Then
            If dgvRemitos.SelectedRows.Count = 1 Then
                dgvRemitos_SelectionChanged(Nothing, Nothing)
            End If
        End If
    End Sub

#End Region

End Class
