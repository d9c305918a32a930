Imports modEntities

''' <summary>
''' Each fact creates its own FrmPrincipal and Dialogos in one Using block, so both are disposed
''' before the database assertions that follow the block run.
''' </summary>
Public Class GestionSucursalTests

    Public Sub New()
        ' xUnit makes a new instance for every fact, so BD.Iniciar runs again before each test in
        ' this class.
        BD.Iniciar()
    End Sub

    ''' <summary>FrmGestionSucursal from the main window's menu, searching from the first of the month of the seed rows.</summary>
    Private Shared Function Abrir(principal As FrmPrincipal) As FrmGestionSucursal
        ' The main window is shown first, and the form opened by the menu item is then looked up
        ' among its MDI children.
        principal.Show()
        principal.mnuGestionSucursal.PerformClick()
        ' Single fails the test if the menu opened no FrmGestionSucursal or more than one.
        Dim frm = principal.MdiChildren.OfType(Of FrmGestionSucursal).Single
        For Each dtp In {frm.dtpDesdeReposiciones, frm.dtpDesdeVenta, frm.dtpDesdeRem}
            dtp.Value = New Date(2026, 12, 1)
        Next
        Return frm
    End Function

    ''' <summary>
    ''' Reads the remitos bound to the grid through Items and keeps only their ids, so assertions
    ''' compare plain integer lists.
    ''' </summary>
    Private Shared Function Numeros(dgv As DataGridView) As List(Of Integer)
        Return Items(Of remito)(dgv).Select(Function(r) r.id).ToList
    End Function

    <Fact>
    Public Sub CadaPestanaListaLoDeLaSucursalYExportaAExcel()
        ' The desktop workbooks are counted before the test, and the last assertion expects
        ' exactly three more: one each from btnExportar, btnExportarVentas and
        ' ExportarRemitosToolStripMenuItem.
        Dim libros = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length
        Using principal As New FrmPrincipal, dlg As New Dialogos()
            Dim frm = Abrir(principal)
            frm.btnBuscarReposiciones.PerformClick()
            ' Elegir selects the row matching the predicate and returns its remito; after remito
            ' 11004 is selected, the grouped-lines grid is expected to hold exactly one line.
            Dim repo = Elegir(Of remito)(frm.dgvReposiciones, Function(r) r.id = 11004)
            Assert.Equal({"DEPOSITO CENTRAL", "SALON DE VENTAS"}, {repo.v_Origen, repo.v_Destino})
            Dim linea = Items(Of remitoLineaViewModel)(frm.dgvRemitoLineaRepoAgrupado).Single
            ' The quantity is formatted with "0", so a decimal 1 compares as the text "1" whatever
            ' its scale.
            Assert.Equal({"TOSTADORA", "1"}, {linea.descripcion, linea.cantidad.ToString("0")})
            frm.btnExportar.PerformClick()

            frm.tabGestion.SelectedTab = frm.tabVentas
            frm.btnBuscarFactura.PerformClick()
            Elegir(Of factura)(frm.dgvFacturasVenta, Function(f) f.id = 11001)
            ' This checks the client cell's FormattedValue, which is the text the grid displays
            ' rather than the bound value.
            Assert.Equal("CLIENTE STOCK, CARLOS", frm.dgvFacturasVenta.CurrentRow.Cells(frm.colClienteVenta.Index).FormattedValue)
            Assert.Contains(11002, Items(Of factura)(frm.dgvFacturasVenta).Select(Function(f) f.id))
            Assert.Equal("CAFETERA", frm.dgvLineasFacturaVenta.Rows(0).Cells(frm.Producto.Index).Value)
            frm.btnExportarVentas.PerformClick()

            frm.tabGestion.SelectedTab = frm.tabRemitos
            frm.btnBuscarRem.PerformClick()
            Assert.Contains(11002, Numeros(frm.dgvRemitos))
            ' LinkLabel has no PerformClick, so the link's handler is reached by name through
            ' Manejar, with a null sender and null event args.
            Manejar(frm, "lklRemEnviados_LinkClicked", Nothing, Nothing)
            Assert.Contains(11001, Numeros(frm.dgvRemitos))
            frm.chkEntidad.Checked = True
            ' With chkEntidad checked, only 11003 of the three seed remitos remains; Intersect
            ' ignores any other rows the grid may show.
            Assert.Equal({11003}, Numeros(frm.dgvRemitos).Intersect({11001, 11002, 11003}))
            frm.ExportarRemitosToolStripMenuItem.PerformClick()
        End Using
        ' This runs after the Using block, once the forms are disposed and every export has
        ' finished writing.
        Assert.Equal(libros + 3, Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length)
    End Sub

    <Fact>
    Public Sub UnRemitoInternoSeGuardaYUnRemitoSeEntregaSeAnulaYSeElimina()
        ' The internal remito: five microwaves to the northern branch, saved once the answer is given; saved.
        Dim interno As Action(Of Form) = Sub(f)
                                             ' The action receives the form that btnRemInterno
                                             ' opens and fills it as a user would.
                                             Dim dlg = CType(f, modStock.FrmRemitoCantidad)
                                             Dim p As New producto
                                             p.FillByproducto(11005, ClsVariablesSesion.Instancia.getConn)
                                             dlg.cbxSucursalDestino.SelectedValue = 11002
                                             ' Rows.Add returns the new row's index, and that
                                             ' row's Tag carries the loaded producto next to its
                                             ' description and the quantity 5.
                                             dlg.dgvLineas.Rows(dlg.dgvLineas.Rows.Add(p.DescMarc, 5D)).Tag = p
                                             dlg.txtObservaciones.Text = "a eliminar"
                                             ' BeginInvoke queues the save click on the message
                                             ' loop, so it runs after this setup returns and the
                                             ' dialog is live.
                                             dlg.BeginInvoke(New Action(AddressOf dlg.btnGuardar.PerformClick))
                                         End Sub
        ' Then annul: sure? OK; done. Delete: sure? OK; done.
        Using principal As New FrmPrincipal, dlg As New Dialogos(interno, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK)
            Dim frm = Abrir(principal)
            frm.tabGestion.SelectedTab = frm.tabRemitos
            Manejar(frm, "lklRemEnviados_LinkClicked", Nothing, Nothing)
            frm.btnRemInterno.PerformClick()
            ' The new remito has no known id, so it is found by its observation text; MAX picks
            ' the newest if earlier rows share that text.
            Dim id = CInt(BD.Escalar("SELECT MAX(id) FROM remito WHERE observaciones = 'a eliminar'"))
            ' Quantities are joined in deposito_id order: -5 in one depot and +5 in the other
            ' means the five units left the first depot and entered the second.
            Assert.Equal("-5.000/5.000", BD.Escalar("SELECT GROUP_CONCAT(cantidad ORDER BY deposito_id SEPARATOR '/') FROM producto_cantidad WHERE producto_id = 11005"))
            frm.chkEntidad.Checked = True
            ' Remito 11003 appears in the grid only while chkEntidad is checked (as the first test
            ' shows), so the box is unchecked again before 11001 is selected.
            Elegir(Of remito)(frm.dgvRemitos, Function(r) r.id = 11003)
            frm.btnRemitoEntregado.PerformClick()
            frm.chkEntidad.Checked = False
            Elegir(Of remito)(frm.dgvRemitos, Function(r) r.id = 11001)
            frm.btnAnularRemito.PerformClick()
            Elegir(Of remito)(frm.dgvRemitos, Function(r) r.id = id)
            frm.btnEliminarRemito.PerformClick()
            ' Both Long counts must be zero, so the sum is 0L only when the remito's lines and its
            ' header row are both gone.
            Assert.Equal(0L, BD.Escalar("SELECT COUNT(*) FROM remito_linea WHERE remito_id = @p0", id) + BD.Escalar("SELECT COUNT(*) FROM remito WHERE id = @p0", id))
        End Using
        Assert.NotNull(BD.Escalar("SELECT entregado FROM remito WHERE id = 11003"))
        ' The annulled remito's unit is back in the central depot.
        Assert.Equal(True, BD.Escalar("SELECT anulado FROM remito WHERE id = 11001"))
        Assert.Equal(11001, DepositoDe(11013))
        ' The unit goes back to where the seed has it: other tests read it out of the central depot (xunit runs classes in any order).
        BD.Escalar("DELETE FROM movimiento WHERE producto_stk_id = 11013 AND id > (SELECT id FROM (SELECT MAX(id) AS id FROM movimiento WHERE producto_stk_id = 11013 AND fechahora = '2026-12-10 10:00:01') m)")
        ' The deleted one's quantities are back where they were.
        Assert.Equal("0.000/0.000", BD.Escalar("SELECT GROUP_CONCAT(cantidad ORDER BY deposito_id SEPARATOR '/') FROM producto_cantidad WHERE producto_id = 11005"))
    End Sub

End Class
