Imports System.Globalization
Imports modEntities
Imports modReportes

''' <summary>
''' Each family of reports through FrmReportes as the Reportes menu opens it, on the seed's rows of
''' January and February 2025 (ids 10000+, which no other test touches).
''' </summary>
Public Class ReportesTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so BD.Iniciar runs before every test
    ''' and each one starts from the seed's rows.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>The report opened by name, shown, with the period given (if the report asks for one).</summary>
    Friend Shared Function Abrir(nombre As String, Optional desde As Date = Nothing, Optional hasta As Date = Nothing) As FrmReportes
        ' The form is shown before the period is filled, so the date pickers are set on the form
        ' as it stands once open. A report that asks for no period is opened without dates and its
        ' pickers are left as the form set them.
        Dim frm As New FrmReportes(nombre)
        frm.Show()
        ' A Date parameter left out is Nothing, the type's default value, so the period is filled
        ' only when a start is given. The end is then written as passed, so a caller giving only
        ' desde sets the second picker to that default date.
        If desde <> Nothing Then
            Fecha(frm, 1, desde)
            Fecha(frm, 2, hasta)
        End If
        Return frm
    End Function

    Friend Shared Sub Fecha(frm As FrmReportes, n As Integer, valor As Date)
        ' Find with True searches nested containers too. Single throws when the filter panel has
        ' no picker with that name or has more than one.
        CType(frm.spcIzq.Panel1.Controls.Find("dtpFecha" & n, True).Single, DateTimePicker).Value = valor
    End Sub

    ''' <summary>The report's rows, each as its columns' values joined by "|" (numbers as 1234.5).</summary>
    Friend Shared Function Filas(frm As FrmReportes, ParamArray columnas() As String) As List(Of String)
        ' Decimals are written with "0.##" in the invariant culture, so 1050.00 gives "1050" and
        ' 12.50 gives "12.5" whatever the machine's culture. Other values go through
        ' Convert.ToString, which turns DBNull into an empty text; that is why total rows read as
        ' "|0|850|850|0". A column name that is not in the table throws.
        Return CType(frm.ReportViewer1.Report.DataSource, DataTable).Rows.Cast(Of DataRow).
            Select(Function(r) String.Join("|", columnas.Select(Function(c) If(TypeOf r(c) Is Decimal, CDec(r(c)).ToString("0.##", CultureInfo.InvariantCulture), Convert.ToString(r(c)))))).ToList
    End Function

    ''' <summary>The answer to the accounts dialog: ticks the accounts with those codes, then OK.</summary>
    Friend Shared Function Cuentas(ParamArray codigos() As String) As Action(Of Form)
        ' The returned callback answers the accounts dialog. Each item's code is the text before
        ' its first space, so an item reading "10101 ..." matches "10101". Codes with no matching
        ' item are ignored. Setting DialogResult closes the modal dialog as accepted.
        Return Sub(f)
                   Dim clb = CType(f, modCuentas.DlgLstCuenta).clbCuentas
                   For i = 0 To clb.Items.Count - 1
                       If codigos.Contains(clb.Items(i).ToString.Split(" "c)(0)) Then clb.SetItemChecked(i, True)
                   Next
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Ticks the categories with those names, as a user would in the tree.</summary>
    Friend Shared Sub Tildar(nodos As TreeNodeCollection, ParamArray rubros() As String)
        For Each n As TreeNode In nodos
            ' The search does not go below a matching node, since the tree itself ticks that
            ' node's subcategories. A node that does not match is searched through its children,
            ' at any depth.
            If rubros.Contains(n.Text) Then n.Checked = True Else Tildar(n.Nodes, rubros)
        Next
    End Sub

    <Fact>
    Public Sub ElMenuAbreElBalanceYElMayorConLasSumasDelLibroDiario()
        ' The two answers go to the two account dialogs in the order they open: the balance gets
        ' four accounts and the ledger only the first one.
        Using principal As New FrmPrincipal, dlg As New Dialogos(Cuentas("10101", "10102", "10103", "10104"), Cuentas("10101"))
            principal.Show()
            ' Menu items are found by their text, and Single fails if a caption changes or
            ' repeats. The report opens as an MDI child of the main window.
            Dim contables = principal.mnuReportes.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(m) m.Text = "Contables")
            contables.DropDownItems.OfType(Of ToolStripItem).Single(Function(m) m.Text = "Balance de sumas y saldos").PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmReportes).Single
            Assert.Equal("Balance de Sumas y Saldos", frm.Text)
            Fecha(frm, 1, #2/1/2025#)
            Fecha(frm, 2, #2/28/2025#)
            ' Each balance row keeps Saldo = SaldoAnterior + Debe - Haber, for example 800 + 300 -
            ' 50 = 1050 and -1000 + 0 - 800 = -1800. The total row has an empty account, debits
            ' and credits both 850, and balances that add to 0.
            frm.btnAceptar.PerformClick()
            ' Carried from January: cash 1000 - 800, bank 800, sales -1000.
            Assert.Equal({"10101|200|500|0|700", "10102|800|300|50|1050", "10103|-1000|0|800|-1800", "10104|0|50|0|50", "|0|850|850|0"},
                         Filas(frm, "Cuenta", "SaldoAnterior", "Debe", "Haber", "Saldo"))
            ' The ledger starts from the carried balance of 200, and the month's 500 debit brings
            ' the running balance to 700.
            Using mayor = Abrir("LibroMayor", #2/1/2025#, #2/28/2025#)
                mayor.btnAceptar.PerformClick()
                Assert.Equal({"SALDO ANTERIOR|0|0|200", "VENTA CONTADO - REPORTE, CLIENTE UNO|500|0|700"}, Filas(mayor, "Detalle", "Debe", "Haber", "Saldo"))
                ' Row 0 is the carried balance, so the voucher number is read from row 1.
                Assert.Equal("R-10003", Filas(mayor, "Comprobante")(1))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LibroIvaVentasSeparaNetoEIvaDeCadaAlicuota()
        Using frm = Abrir("LibroIvaVentaPtoVta", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            Dim dt = CType(frm.ReportViewer1.Report.DataSource, DataTable)
            ' The 10.5% columns are found by prefix instead of by their full name; Single requires
            ' exactly one neto column and one IVA column.
            Dim n105 = dt.Columns.Cast(Of DataColumn).Single(Function(c) c.ColumnName.StartsWith("Neto 10")).ColumnName
            Dim i105 = dt.Columns.Cast(Of DataColumn).Single(Function(c) c.ColumnName.StartsWith("IVA 10")).ColumnName
            ' Neto plus IVA add up to each rate's gross: 31.67 + 3.33 = 35 at 10.5% and 123.97 +
            ' 26.03 = 150 at 21%. Together they give the 185 total. The number filter keeps only
            ' this test's invoices.
            Assert.Equal({"0010-00010001|10|31.67|3.33|123.97|26.03|185", "0010-00010002|10|0|0|619.83|130.17|750"},
                         Filas(frm, "Numero", "PtoVta", n105, i105, "Neto 21%", "IVA 21%", "Total").Where(Function(f) f.StartsWith("0010-0001")))
        End Using
    End Sub

    <Fact>
    Public Sub VentasPorRubroUtilidadProductosVendedoresYComisiones()
        Using frm = Abrir("ReporteVentasPorRubro", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            ' The refinancing has no product, so no category.
            Assert.Equal({"COLCHONES REP|1|250", "ELECTRO REP|1|35", "TELEVISORES REP|1|150"}, Filas(frm, "Rubro", "Cantidad", "Importe").Where(Function(f) f.Contains(" REP|")))
        End Using
        Using frm = Abrir("ReporteUtilidadesVentas", #1/1/2025#, #2/28/2025#)
            ' Ticking a category ticks its subcategories.
            Tildar(frm.tvRubros.Nodes, "ELECTRO REP")
            frm.btnAceptar.PerformClick()
            ' Utilidad = Venta - Costo, and PorcUtilidad is taken on cost: 15 / 20 = 75%, 50 / 100
            ' = 50%. The total row sums 185 - 120 = 65 and leaves the percentage empty.
            Assert.Equal({"LICUADORA REP|35|20|15|75", "TV 32 REP|150|100|50|50", "|185|120|65|"}, Filas(frm, "Producto", "Venta", "Costo", "Utilidad", "PorcUtilidad"))
        End Using
        ' The retail and wholesale reports split the same period's sales, so each product shows in
        ' only one of them.
        Using frm = Abrir("ReporteVentasProductosSinRefinanciacion", #1/1/2025#, #2/28/2025#), may = Abrir("ReporteVentasProductosSinRefinanciacionMay", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            may.btnAceptar.PerformClick()
            Assert.Equal({"LICUADORA REP|1|35", "TV 32 REP|1|150"}, Filas(frm, "Producto", "Cantidad", "Importe").Where(Function(f) f.Contains(" REP|")))
            Assert.Equal({"COLCHON REP|1|250"}, Filas(may, "Producto", "Cantidad", "Importe").Where(Function(f) f.Contains(" REP|")))
        End Using
        Using frm = Abrir("ReporteRptVentasyKmsPorVendedores", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            Assert.Contains("VENDEDOR, VICTOR|1|1|750|500", Filas(frm, "Vendedor", "Comprobantes", "Clientes", "Importe", "Refinanciado"))
        End Using
        Using frm = Abrir("rptComisionesParaRevendedores", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            ' Comision = Importe × Porcentaje / 100: 150 × 10% = 15 and 250 × 5% = 12.5. The TOTAL
            ' row adds 400 and 27.5 and leaves the names and the rate empty.
            Assert.Equal({"Administradora, Ana|TV 32 REP|150|10|15", "VENDEDOR, VICTOR|COLCHON REP|250|5|12.5", "TOTAL||400||27.5"},
                         Filas(frm, "Vendedor", "Producto", "Importe", "Porcentaje", "Comision"))
            ' This report opens its viewer at 130% zoom.
            Assert.Equal(130, frm.ReportViewer1.ZoomPercent)
        End Using
    End Sub

    <Fact>
    Public Sub PreventasPorProductoYPorVendedorConYSinImportes()
        Using frm = Abrir("ReportePreVentasProductos", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            Assert.Equal({"LICUADORA REP|10|300", "REFINANCIACION REP|1|100", "TV 32 REP|2|300"}, Filas(frm, "Producto", "Cantidad", "Importe").Where(Function(f) f.Contains(" REP|")))
        End Using
        Using frm = Abrir("ReportePreVentasProductosSinRefinanciacionSinImportes", #1/1/2025#, #2/28/2025#),
              may = Abrir("ReportePreVentasProductosSinRefinanciacionMay", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            may.btnAceptar.PerformClick()
            Assert.Equal({"TV 32 REP|2"}, Filas(frm, "Producto", "Cantidad").Where(Function(f) f.Contains(" REP|")))
            ' The version without amounts has no Importe column at all, not an empty one.
            Assert.False(CType(frm.ReportViewer1.Report.DataSource, DataTable).Columns.Contains("Importe"))
            Assert.Equal({"LICUADORA REP|10|300"}, Filas(may, "Producto", "Cantidad", "Importe").Where(Function(f) f.Contains(" REP|")))
        End Using
        Using frm = Abrir("ReporteRptPreVentasyKmsPorVendedores", #1/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            Assert.Contains("VENDEDOR, VICTOR|1|400|100", Filas(frm, "Vendedor", "Comprobantes", "Importe", "Refinanciado"))
        End Using
    End Sub

    <Fact>
    Public Sub StockValorizadoMinimoYMovimientos()
        ' Stock reports take no period, so Abrir is called without dates.
        Using frm = Abrir("StockValorizado")
            frm.btnAceptar.PerformClick()
            ' The value is stock times unit cost: 2 × 20 = 40 and 3 × 100 = 300. These match the
            ' costs in the profit report.
            Assert.Equal({"COLCHON REP|1|200", "LICUADORA REP|2|40", "TV 32 REP|3|300"}, Filas(frm, "Producto", "Stock", "Valorizado").Where(Function(f) f.Contains(" REP|")))
        End Using
        Using frm = Abrir("StockMinimo")
            Tildar(frm.tvRubros.Nodes, "ELECTRO REP", "COLCHONES REP")
            frm.btnAceptar.PerformClick()
            ' Faltante = Minimo - Stock: 5 - 2 = 3 and 4 - 3 = 1.
            Assert.Equal({"LICUADORA REP|5|2|3", "TV 32 REP|4|3|1"}, Filas(frm, "Producto", "Minimo", "Stock", "Faltante"))
        End Using
        Dim elegirTv As Action(Of Form) = Sub(f)
                                              Dim dgv = CType(f, modStock.DlgProducto).dgvProductos
                                              ' The product row is found by its id cell, and the
                                              ' current cell is set to cell 0 of that row before
                                              ' the dialog is accepted.
                                              dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells("id").Value) = 10001).Cells(0)
                                              f.DialogResult = DialogResult.OK
                                          End Sub
        ' One picking answer is queued for each form's product search.
        Using frm = Abrir("MovimientosProductos", #1/1/2025#, #1/31/2025#), agr = Abrir("MovimientosProductosAgr", #1/1/2025#, #1/31/2025#), dlg As New Dialogos(elegirTv, elegirTv)
            frm.btnBuscarProd.PerformClick()
            Assert.Equal("TV 32 REP SONY REP", frm.lblProducto.Text)
            frm.btnAceptar.PerformClick()
            ' Distinct folds the per-unit rows into one line per kind of movement.
            Assert.Equal({"CENTRAL REP|INGRESO|1", "CENTRAL REP|TRASPASO EGRESO|-1", "MOVIL REP|TRASPASO INGRESO|1", "CENTRAL REP|VENTA|-1"},
                         Filas(frm, "Deposito", "Movimiento", "Cantidad").Distinct)
            ' One row per unit movement: 4 in, 1 out by transfer, 1 in by transfer and 1 sold make
            ' 7.
            Assert.Equal(7, Filas(frm, "Unidad").Count)
            agr.btnBuscarProd.PerformClick()
            agr.btnAceptar.PerformClick()
            ' The grouped report sums each kind: 4 - 1 - 1 + 1 = 3 on the closing row.
            Assert.Equal({"CENTRAL REP|INGRESO|4", "CENTRAL REP|TRASPASO EGRESO|-1", "CENTRAL REP|VENTA|-1", "MOVIL REP|TRASPASO INGRESO|1", "||3"},
                         Filas(agr, "Deposito", "Movimiento", "Cantidad"))
            Assert.Equal("TOTAL", Filas(agr, "Producto").Last)
        End Using
        Using frm = Abrir("MovimientosProductosDepositoAgr", #1/1/2025#, #1/31/2025#), repos = Abrir("MovimientosPorFecha", #1/1/2025#, #1/31/2025#)
            ' The depot is chosen by its id; the mobile depot only received the transfer.
            frm.cbxDepositos.SelectedValue = 10002
            frm.btnAceptar.PerformClick()
            Assert.Equal({"TV 32 REP|MOVIL REP|TRASPASO INGRESO|1", "TOTAL|||1"}, Filas(frm, "Producto", "Deposito", "Movimiento", "Cantidad"))
            repos.btnAceptar.PerformClick()
            Assert.Contains("0001-00010002|CENTRAL REP|MOVIL REP|TV 32 REP|1", Filas(repos, "Remito", "Origen", "Destino", "Producto", "Cantidad"))
        End Using
    End Sub

    <Fact>
    Public Sub MorososIncobrablesTareasYGastosBancarios()
        ' Days overdue are counted from ClsMain.FechaHoy, not from the system clock, so the
        ' expected value follows the application's own today.
        Dim atraso = (ClsMain.FechaHoy - #2/10/2025#).Days
        Using frm = Abrir("ClientesMorososDistribuidoraBelvitix"), may = Abrir("ClientesMorososDistribuidoraBelvitixMayorista")
            frm.btnAceptar.PerformClick()
            may.btnAceptar.PerformClick()
            ' The first instalment is paid: the second and third are owed.
            Assert.Contains("REPORTE, MOROSO TRES|2|800|" & atraso, Filas(frm, "Cliente", "Cuotas", "Deuda", "DiasAtraso"))
            ' The wholesale customer is left out of the retail delinquency report and shows only
            ' in the wholesale one.
            Assert.DoesNotContain(Filas(frm, "Cliente"), Function(c) c = "REPORTE, MAYORISTA DOS")
            Assert.Equal({"REPORTE, MAYORISTA DOS|1|1000"}, Filas(may, "Cliente", "Cuotas", "Deuda"))
        End Using
        ' Ranking opens with its rows: no filters to fill.
        Using frm = Abrir("RankingIncobrablesDistribuidoraBelvitix"), may = Abrir("RankingIncobrablesDistribuidoraBelvitixMayorista")
            ' The ranking collapses its filter panel and fills its rows on opening, so no Aceptar
            ' is pressed.
            Assert.True(frm.spcIzq.Panel1Collapsed)
            Assert.Contains("VENDEDOR, VICTOR|1|2|800", Filas(frm, "Vendedor", "Clientes", "Cuotas", "Deuda"))
            ' The wholesaler's instalment reaches its invoice by its number.
            Assert.Equal({"1|Administradora, Ana|1000"}, Filas(may, "Puesto", "Vendedor", "Deuda"))
        End Using
        Using frm = Abrir("ReporteTareaUsuarios", #1/1/2025#, #2/28/2025#), gastos = Abrir("GastosBancarios", #2/1/2025#, #2/28/2025#)
            frm.btnAceptar.PerformClick()
            gastos.btnAceptar.PerformClick()
            ' Pendientes = Tareas - Finalizadas, and Cumplimiento = Finalizadas / Tareas × 100: 2
            ' / 3 gives 66.67.
            Assert.Equal({"Administradora, Ana|1|1|0|100", "VENDEDOR, VICTOR|3|2|1|66.67"}, Filas(frm, "Usuario", "Tareas", "Finalizadas", "Pendientes", "Cumplimiento"))
            Assert.Equal({"0099-00010005|COMISION MANTENIMIENTO REP|50", "TOTAL||50"}, Filas(gastos, "Comprobante", "Gasto", "Importe"))
        End Using
    End Sub

End Class
