Imports modEntities

Public Class GestionSucursalTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    Private Shared Function Abrir() As FrmGestionSucursal
        Dim frm = CType(modPermisos.ClsPermisos.loadForm(New FrmGestionSucursal, False), FrmGestionSucursal)
        frm.Show()
        For Each dtp In {frm.dtpDesdeReposiciones, frm.dtpDesdeVenta, frm.dtpDesdeRem}
            dtp.Value = New Date(2026, 12, 1)
        Next
        Return frm
    End Function

    Private Shared Function Numeros(dgv As DataGridView) As List(Of Integer)
        Return Items(Of remito)(dgv).Select(Function(r) r.id).ToList
    End Function

    <Fact>
    Public Sub CadaPestanaListaLoDeLaSucursalYExportaAExcel()
        Dim libros = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length
        Using dlg As New Dialogos(), frm = Abrir()
            frm.btnBuscarReposiciones.PerformClick()
            Dim repo = Elegir(Of remito)(frm.dgvReposiciones, Function(r) r.id = 11004)
            Assert.Equal({"DEPOSITO CENTRAL", "SALON DE VENTAS"}, {repo.v_Origen, repo.v_Destino})
            Dim linea = Items(Of remitoLineaViewModel)(frm.dgvRemitoLineaRepoAgrupado).Single
            Assert.Equal({"TOSTADORA", "1"}, {linea.descripcion, linea.cantidad.ToString("0")})
            frm.btnExportar.PerformClick()

            frm.tabGestion.SelectedTab = frm.tabVentas
            frm.btnBuscarFactura.PerformClick()
            Elegir(Of factura)(frm.dgvFacturasVenta, Function(f) f.id = 11001)
            Assert.Contains(11002, Items(Of factura)(frm.dgvFacturasVenta).Select(Function(f) f.id))
            Assert.Equal("CAFETERA", frm.dgvLineasFacturaVenta.Rows(0).Cells(frm.Producto.Index).Value)
            frm.btnExportarVentas.PerformClick()

            frm.tabGestion.SelectedTab = frm.tabRemitos
            frm.btnBuscarRem.PerformClick()
            Assert.Contains(11002, Numeros(frm.dgvRemitos))
            Manejar(frm, "lklRemEnviados_LinkClicked", Nothing, Nothing)
            Assert.Contains(11001, Numeros(frm.dgvRemitos))
            frm.chkEntidad.Checked = True
            Assert.Equal({11003}, Numeros(frm.dgvRemitos).Intersect({11001, 11002, 11003}))
            frm.ExportarRemitosToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal(libros + 3, Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length)
    End Sub

    <Fact>
    Public Sub UnRemitoSeEntregaSeAnulaYSeElimina()
        ' An internal remito of five microwaves to the northern branch, to be deleted.
        Dim interno As New ClsRemito
        interno.IniciarTrn()
        interno.PersistirRemitoCantidad(11002, New List(Of remito_linea) From {New remito_linea With {.producto_id = 11005, .cantidad = 5, .descripcion = "MICROONDAS"}}, "a eliminar")
        interno.gettrn.Commit()
        Assert.Equal("-5.000", BD.Escalar("SELECT CAST(cantidad AS CHAR) FROM producto_cantidad WHERE producto_id = 11005 AND deposito_id = @p0", interno.Remito.lst_RemitoLinea(0).deposito_origen_id))
        ' Annul: sure? OK; done. Delete: sure? OK; done.
        Using dlg As New Dialogos(DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK), frm = Abrir()
            frm.tabGestion.SelectedTab = frm.tabRemitos
            Manejar(frm, "lklRemEnviados_LinkClicked", Nothing, Nothing)
            frm.chkEntidad.Checked = True
            Elegir(Of remito)(frm.dgvRemitos, Function(r) r.id = 11003)
            frm.btnRemitoEntregado.PerformClick()
            frm.chkEntidad.Checked = False
            Elegir(Of remito)(frm.dgvRemitos, Function(r) r.id = 11001)
            frm.btnAnularRemito.PerformClick()
            Elegir(Of remito)(frm.dgvRemitos, Function(r) r.id = interno.Remito.id)
            frm.btnEliminarRemito.PerformClick()
        End Using
        Assert.NotNull(BD.Escalar("SELECT entregado FROM remito WHERE id = 11003"))
        ' The annulled remito's unit is back in the central depot.
        Assert.Equal(True, BD.Escalar("SELECT anulado FROM remito WHERE id = 11001"))
        Assert.Equal(11001, DepositoDe(11013))
        ' The unit goes back to where the seed has it: other tests read it out of the central depot (xunit runs classes in any order).
        BD.Escalar("DELETE FROM movimiento WHERE producto_stk_id = 11013 AND id > (SELECT id FROM (SELECT MAX(id) AS id FROM movimiento WHERE producto_stk_id = 11013 AND fechahora = '2026-12-10 10:00:01') m)")
        ' The deleted one is gone with its lines, and its quantities are back.
        Assert.Equal(0L, BD.Escalar("SELECT COUNT(*) FROM remito_linea WHERE remito_id = @p0", interno.Remito.id) + BD.Escalar("SELECT COUNT(*) FROM remito WHERE id = @p0", interno.Remito.id))
        Assert.Equal("0.000", BD.Escalar("SELECT CAST(cantidad AS CHAR) FROM producto_cantidad WHERE producto_id = 11005 AND deposito_id = 11003"))
    End Sub

End Class
