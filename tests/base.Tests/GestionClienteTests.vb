Imports modEntities

''' <summary>
''' The client hub (FrmGestionCliente) as the main window opens it (Socios > Gestión de cliente,
''' the client chosen in DlgEntidad), on clients of its own: a sale on the bank agreement 15001
''' in three instalments of 1000 due monthly from two months ago.
''' </summary>
Public Class GestionClienteTests

    ''' <summary>
    ''' Each test gets a fresh instance, so BD.Iniciar runs before every test.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>A new client with its sale on the agreement, recorded as ClsFacturaVta records one.</summary>
    Private Shared Function ClienteConVenta(dni As String) As factura
        ' One batch inserts the entity and returns LAST_INSERT_ID. The dni serves as both the name
        ' and the document number, which is how Abrir later finds the client.
        Dim id = CInt(BD.Escalar("INSERT INTO entidad (apellido, nombre, nro_documento, iva) VALUES ('GESTION', @p0, @p0, 'CONSUMIDOR FINAL'); SELECT LAST_INSERT_ID()", dni))
        BD.Escalar("INSERT INTO cliente (entidad_id, sucursal_id) VALUES (@p0, 1); INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (@p0, 12002)", id)
        ' The sale is built on ClsFacturaVta and saved through it, so its process and diary lines
        ' are those the program itself writes.
        Dim cls As New ClsFacturaVta
        With cls.Factura
            .tipo_factura = "VENTA"
            .tipo = "C"
            .entidad_id = id
            .sucursal_id = 1
            .pto_vta_id = 12001
            .conciliado = True
            .fecha = ClsMain.FechaHoy.AddMonths(-2)
            ' The number is the point of sale's next number, padded to eight digits. For example,
            ' a next number of 57 gives "0002-00000057".
            .nro_factura = "0002-" & CStr(.ReturnLastNro(1, "C", True, 12001)).PadLeft(8, "0"c)
            .lst_FacturaLinea.Add(New factura_linea With {.cantidad = 1, .precio = 3000, .descripcion = "HELADERA", .moneda_id = 1})
            ' The whole 3000 goes on payment form 15001, the agreement, in three instalments. The
            ' first is due ten days after the invoice date.
            Dim p As New pago With {.forma_pago_id = 15001, .importe = 3000}
            p.PagoCtaCte.cuotas = 3
            p.PagoCtaCte.vencimiento = .fecha.AddDays(10)
            .lst_Pago.Add(p)
        End With
        ' Saved inside VentasTests.EnTransaccion's transaction.
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(False, False))
        ' The invoice is reloaded from the database, so its id, proceso_id and number are the
        ' stored ones.
        Return ClsDatos.PorId(Of factura)("factura", cls.Factura.id)
    End Function

    ''' <summary>The hub of the client from the main window's menu, listing all its documents.</summary>
    Private Shared Function Abrir(principal As FrmPrincipal, dni As String) As FrmGestionCliente
        ' The main window must be shown before its menu item can open an MDI child.
        principal.Show()
        Dim elegir As Action(Of Form) = Sub(f)
                                            Dim d = CType(f, modEntidad.DlgEntidad)
                                            d.txtBuscar.Text = dni
                                            d.btnBuscar.PerformClick()
                                            d.btnAceptar.PerformClick()
                                        End Sub
        ' The menu click blocks while DlgEntidad is modal. The Dialogos timer still fires inside
        ' that modal loop and runs elegir: it searches for the dni and accepts.
        Using dlg As New Dialogos(elegir)
            principal.mnuGestionCliente.PerformClick()
        End Using
        ' Single fails the test if the menu opened no hub or more than one.
        Dim frm = principal.MdiChildren.OfType(Of FrmGestionCliente).Single
        ' Date ranges from 2000 to 2100 let every document show, whatever its date.
        ' btnBuscarCompra then reloads the grids with these ranges.
        For Each dtp In {frm.dtpDesdeVenta, frm.dtpDesdeRecibo, frm.dtpDesdeCuenta, frm.dtpComDesde}
            dtp.Value = New Date(2000, 1, 1)
        Next
        frm.dtpHastaCuenta.Value = New Date(2100, 1, 1)
        frm.btnBuscarCompra.PerformClick()
        Return frm
    End Function

    ''' <summary>Chooses the invoice in the hub's grid.</summary>
    Private Shared Sub ElegirFactura(frm As FrmGestionCliente, id As Integer)
        ' Uses the shared Elegir helper, which selects the grid row whose invoice has this id.
        Elegir(Of factura)(frm.dgvFacturas, Function(f) f.id = id)
    End Sub

    ''' <summary>Clicks the dialog's button, answering the dialogs it opens in turn; closes it if it stays open.</summary>
    Private Shared Function Clic(boton As Func(Of Form, Object), ParamArray respuestas() As Object) As Action(Of Form)
        ' boton is given the dialog and returns the button to click. This lets the caller fill the
        ' dialog inside boton before the click. The remaining answers then go, in turn, to the
        ' dialogs that the click opens.
        Return Sub(f)
                   ' The inner answers start with the dialog itself, which they leave open.
                   Using dlg As New Dialogos(New Object() {CType(Sub(x As Form) Return, Action(Of Form))}.Concat(respuestas).ToArray)
                       boton(f).PerformClick()
                   End Using
                   ' A dialog that closed itself or set its own result is left alone. Only one
                   ' still showing with no result is closed, so the outer Dialogos is not left
                   ' waiting.
                   If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.Close()
               End Sub
    End Function

    ''' <summary>Fills a note by concept and saves it.</summary>
    Private Shared Function Nota(concepto As String, importe As String) As Action(Of Form)
        ' Clic is given no further answers, so any dialog that saving opens is answered with OK.
        Return Sub(f)
                   Dim d = CType(f, modVentas.FrmNotaCD)
                   d.txtConcepto.Text = concepto
                   d.txtImporte.Text = importe
                   Clic(Function(x) d.btnGuardar)(f)
               End Sub
    End Function

    ''' <summary>A private control of the hub (rvCuenta), as its code reads it.</summary>
    Private Shared Function Privado(frm As Form, nombre As String) As Object
        ' VB exposes designer controls declared WithEvents as properties, so the private rvCuenta
        ' is found through GetProperty rather than GetField.
        Return frm.GetType.GetProperty(nombre, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
    End Function

    ''' <summary>The rows the report window shows, as "a|b|c" for the columns named; the windows are closed.</summary>
    Private Shared Function Informe(ParamArray columnas() As String) As List(Of String)
        ' Reads the report window opened last. Every report window is then closed, so a later
        ' Informe cannot read a stale one. Called with no columns, it only closes the windows.
        Dim frm = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last
        Dim lst = Filas(frm.ReportViewer1.Report, columnas)
        Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).ToList.ForEach(Sub(f) f.Close())
        Return lst
    End Function

    ''' <summary>
    ''' Handles the two data source shapes the reports use. A DataTable is read by column name; any
    ''' other enumerable is read by public property name. The invariant culture writes 1000.00 with
    ''' a point, and a DBNull cell becomes an empty field, as in "SALDO ANTERIOR||0".
    ''' </summary>
    Private Shared Function Filas(rpt As Telerik.Reporting.Report, columnas() As String) As List(Of String)
        If TypeOf rpt.DataSource Is DataTable Then
            Return CType(rpt.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", columnas.Select(Function(c) Convert.ToString(r(c), Globalization.CultureInfo.InvariantCulture)))).ToList
        End If
        Return CType(rpt.DataSource, IEnumerable).Cast(Of Object).Select(Function(o) String.Join("|", columnas.Select(Function(c) Convert.ToString(o.GetType.GetProperty(c).GetValue(o), Globalization.CultureInfo.InvariantCulture)))).ToList
    End Function

    ''' <summary>Authorizes as the supervisor (password 1234).</summary>
    Private Shared ReadOnly Autoriza As Action(Of Form) = Sub(f)
                                                             ' The user is picked by id, not by the text shown in
                                                             ' the combo.
                                                             Dim d = CType(f, FrmAutorizar)
                                                             d.cbxUsuario.SelectedItem = d.cbxUsuario.Items.Cast(Of usuario).First(Function(u) u.id = 15001)
                                                             d.txtClave.Text = "1234"
                                                             d.btnAceptar.PerformClick()
                                                         End Sub

    <Fact>
    Public Sub LaPestanaVentasListaYHaceNotasReasientoYUnificacion()
        Dim fac = ClienteConVenta("15100")
        ' The prefactura is made on a stock unit from VentasTests.Unidad, for product 12003.
        Dim u = VentasTests.Unidad(12003, 200)
        Dim pre As New ClsFacturaVta
        ' The prefactura number ends with the unit's id, so every run gets a different number.
        pre.Prefactura = New prefactura With {.entidad_id = fac.entidad_id, .fecha = ClsMain.FechaHoy, .nro_prefactura = "0001-0015" & u.id, .sucursal_id = 1, .usuario_id = 15002}
        pre.Factura.Cliente = pre.Prefactura.Cliente
        pre.Factura.lst_FacturaLinea.Add(New factura_linea With {.producto_stk_id = u.id, .producto_id = 12003, .cantidad = 1, .precio = 200, .descripcion = "CUADERNO", .deposito_id = 12001})
        pre.Factura.lst_Pago.Add(New pago With {.forma_pago_id = 1, .importe = 200})
        ' The prefactura is saved directly, not from the hub. The hub must still list it.
        VentasTests.EnTransaccion(pre, Sub() pre.PersistirPrefactura(False))
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15100")
            Assert.Equal({fac.id}, Items(Of factura)(frm.dgvFacturas).Select(Function(f) f.id))
            Assert.Equal({pre.Prefactura.id}, Items(Of prefactura)(frm.dgvPrefactura).Select(Function(p) p.id))
            ' A new invoice is made in FrmFacturaCliente, for the client: a unit of the diary, paid in cash; saved, the hub lists it.
            Dim diario = VentasTests.Unidad(13001, 1000)
            ' These locals are set inside the dialog's action and checked after the dialogs close,
            ' because the dialog is gone by then.
            Dim abierta As String = ""
            Dim rapido As Boolean = True
            Dim numero As String = ""
            ' The next number is taken before the new invoice is saved, so it is the number that
            ' invoice should show.
            Dim siguiente = New factura With {.tipo_factura = "VENTA"}.ReturnLastNro(1, "C", True, 12001)
            ' The action fills FrmFacturaCliente with the diary's unit, notes whether the quick
            ' payment button is on, and opens the first payment row for editing. It then returns
            ' Guardar. The dialogs that follow get, in turn, the payment action from
            ' VentasSociosTests.Pago, a Yes and an OK.
            Using dlg As New Dialogos(Clic(Function(f)
                                               Dim fc = CType(f, FrmFacturaCliente)
                                               abierta = f.Text
                                               numero = fc.txtNroFact.Text
                                               fc.txtCodigoProducto.Text = CStr(diario.id)
                                               fc.btnBuscarProducto.PerformClick()
                                               rapido = fc.btnAddPago.Enabled
                                               fc.dgvPago.CurrentCell = fc.dgvPago.Rows(0).Cells(0)
                                               fc.btnModificarPago.PerformClick()
                                               Return fc.btnGuardar
                                           End Function, VentasSociosTests.Pago(13001, "1210"), DialogResult.Yes, DialogResult.OK))
                frm.btnAgregarFactura.PerformClick()
            End Using
            Assert.Equal("Factura de Cliente: GESTION, 15100 [MINORISTA]", abierta)
            ' With its current-account payment already there, the quick-add payment button is off.
            Assert.False(rapido)
            ' Numbered in the series of the point of sale it is stored on.
            Assert.Equal(CStr(siguiente).PadLeft(8, "0"c), numero)
            ' The new invoice is found through its stock unit, which only it sells.
            Dim nueva = CInt(BD.Escalar("SELECT f.id FROM factura f JOIN factura_linea l ON l.factura_id = f.id WHERE l.producto_stk_id = @p0", diario.id))
            Assert.Equal("C:" & fac.entidad_id & ":13001:1210.00", BD.Escalar("SELECT CONCAT(f.tipo, ':', f.entidad_id, ':', p.forma_pago_id, ':', p.importe) FROM factura f JOIN pago p ON p.factura_id = f.id WHERE f.id = @p0", nueva))
            ' Both sides are sorted, because the grid's order is not part of the check.
            Assert.Equal({fac.id, nueva}.OrderBy(Function(x) x), Items(Of factura)(frm.dgvFacturas).Select(Function(f) f.id).OrderBy(Function(x) x))
            ' A wholesale invoice from the stock on hand: two of the three units of a product of the depot.
            Dim producto = CInt(BD.Escalar("INSERT INTO producto (descripcion) VALUES ('MAYORISTA 15100'); SELECT LAST_INSERT_ID()"))
            ' Three units of a new product at 80 each, so only this test's rows count.
            Dim unidades = Enumerable.Range(1, 3).Select(Function(i) VentasTests.Unidad(producto, 80).id).ToList
            Using dlg As New Dialogos(Clic(Function(f)
                                               Dim d = CType(f, modVentas.FrmFacturaExistencia)
                                               ' The depot is chosen by id, not by its position in
                                               ' the list.
                                               d.cbxDeposito.SelectedIndex = d.cbxDeposito.Items.Cast(Of deposito).ToList.FindIndex(Function(x) x.id = 12001)
                                               ' Sets the product's row of the existence grid to
                                               ' two units.
                                               Items(Of modVentas.FrmFacturaExistencia.Existencia)(d.dgvProductos).Single(Function(x) x.producto_id = producto).Cantidad = 2
                                               Return d.btnGuardar
                                           End Function))
                frm.btnFacturaMay.PerformClick()
            End Using
            ' Two units at 80 give 160. The lines hold the first two units made, in id order.
            Assert.Equal("160.00:" & unidades(0) & "," & unidades(1), BD.Escalar("SELECT CONCAT(SUM(l.precio), ':', GROUP_CONCAT(l.producto_stk_id ORDER BY l.producto_stk_id)) FROM factura_linea l JOIN factura f ON f.id = l.factura_id WHERE f.entidad_id = @p0 AND l.producto_id = @p1", fac.entidad_id, producto))
            ' A credit note by concept for the client, and a debit note by concept on the invoice.
            Using dlg As New Dialogos(Nota("BONIFICACION POR DEMORA", "300"))
                ' The credit note needs no chosen invoice; the debit note below does.
                frm.btnNotaCreditoConcepto.PerformClick()
            End Using
            ElegirFactura(frm, fac.id)
            Using dlg As New Dialogos(Nota("GASTOS DE COBRANZA", "150"))
                ' The debit note is raised through the hub's handler, called by name through the
                ' shared Manejar helper with no sender or event arguments.
                Manejar(frm, "btnNotaDeDébito_Click", Nothing, Nothing)
            End Using
            ' The credit note is stored as a negative payment of -300, and the debit note as 150.
            ' Both carry the concept as their observation.
            Assert.Equal("NOTA DE CREDITO:-300.00:BONIFICACION POR DEMORA|NOTA DE DEBITO:150.00:GASTOS DE COBRANZA", BD.Escalar(
                "SELECT GROUP_CONCAT(f.tipo_factura, ':', p.importe, ':', f.observacion ORDER BY f.id SEPARATOR '|') FROM factura f JOIN pago p ON p.factura_id = f.id WHERE f.entidad_id = @p0 AND f.tipo_factura LIKE 'NOTA%'", fac.entidad_id))
            ' Five documents: the agreement sale, the cash invoice, the wholesale invoice and the
            ' two notes.
            Assert.Equal(5, frm.dgvFacturas.Rows.Count)
            ' Re-posting makes the invoice's entry again: the three instalments and the sale.
            ElegirFactura(frm, fac.id)
            Using dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
                ' Yes confirms the re-posting; OK closes the notice.
                Manejar(frm, "btnReasiento_Click", Nothing, Nothing)
                Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("Reasiento generado con éxito"))
            End Using
            ' Grouped by account over the invoice's process: the three instalments of 1000 sum to
            ' a debit of 3000 on 15001, against a credit of 3000 on 12003.
            Assert.Equal("12003:0.00:3000.00,15001:3000.00:0.00", BD.Escalar("SELECT GROUP_CONCAT(cuenta_id, ':', d, ':', h) FROM (SELECT cuenta_id, SUM(debe) d, SUM(haber) h FROM libro_diario WHERE proceso_id = @p0 GROUP BY cuenta_id) x", fac.proceso_id))
            ' Its last instalment moved to the other agreement, then all of it unified on the first.
            BD.Escalar("UPDATE libro_diario SET cuenta_id = 15002 WHERE proceso_id = @p0 AND cuota = 3", fac.proceso_id)
            Using dlg As New Dialogos(Clic(Function(f)
                                               CType(f, FrmUnificarConvenios).cbxCuentas.SelectedValue = 15001
                                               Return CType(f, FrmUnificarConvenios).btnUnificar
                                           End Function, DialogResult.Yes, DialogResult.OK))
                frm.UnificarConvenioToolStripMenuItem.PerformClick()
            End Using
            ' DISTINCT leaves one value only if every instalment line of the invoice, cuota > 0,
            ' is on 15001.
            Assert.Equal("15001", BD.Escalar("SELECT GROUP_CONCAT(DISTINCT cuenta_id) FROM libro_diario WHERE comprobante = @p0 AND cuota > 0 AND entidad_id = @p1", fac.nro_factura, fac.entidad_id))
        End Using
    End Sub

    <Fact>
    Public Sub CadaComprobanteTieneSusCuotasAunqueOtroDeOtroTipoTengaSuNumero()
        Dim fac = ClienteConVenta("15107")
        ' Numbers run per document type: the invoice takes the one the next debit note of its point of sale gets.
        Dim nd As New factura With {.tipo_factura = "NOTA DE DEBITO"}
        ' Asks for the debit note series' next number on the same point of sale.
        Dim nro = "0002-" & CStr(nd.ReturnLastNro(1, "C", True, 12001)).PadLeft(8, "0"c)
        ' Renumbers the invoice and its diary lines, for this client only, so the debit note made
        ' next shares that number.
        BD.Escalar("UPDATE factura SET nro_factura = @p0 WHERE id = @p1; UPDATE libro_diario SET comprobante = @p0 WHERE comprobante = @p2 AND entidad_id = @p3", nro, fac.id, fac.nro_factura, fac.entidad_id)
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15107")
            ElegirFactura(frm, fac.id)
            ' A debit note by concept on the invoice, on its agreement's account: one instalment of 150.
            Using dlg As New Dialogos(Nota("GASTOS DE COBRANZA", "150"))
                Manejar(frm, "btnNotaDeDébito_Click", Nothing, Nothing)
            End Using
            ' The grid shows each document's own instalments and debt.
            Assert.Equal({"VENTA:" & nro & ":3:3000.00", "NOTA DE DEBITO:" & nro & ":1:150.00"},
                         Items(Of factura)(frm.dgvFacturas).OrderBy(Function(f) f.id).Select(Function(f) f.tipo_factura & ":" & f.nro_factura & ":" & f.v_NroCuotas & ":" & f.v_DeudaTotal.ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
        End Using
    End Sub

    ''' <summary>Makes a receipt in FrmCobranzas for that amount, spread by Imputar.</summary>
    Private Shared Function Cobro(importe As String) As Action(Of Form)
        ' Imputar spreads the amount over the instalments. Saving then opens the receipt's report,
        ' which the caller reads or closes with Informe.
        Return Sub(f)
                   Dim d = CType(f, modTesoreria.FrmCobranzas)
                   d.txtImporte.Text = importe
                   d.btnImputar.PerformClick()
                   Clic(Function(x) d.btnGuardar)(f)
               End Sub
    End Function

    <Fact>
    Public Sub LasOtrasPestanasCuentaRecibosComunicacionesImpresionesYExcel()
        Dim fac = ClienteConVenta("15101")
        ' Counts the workbooks on the desktop before the test. The end expects exactly two more,
        ' one for each Excel export.
        Dim libros = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15101")
            ' The tab pages are checked by name and in order; this fixes seven tabs.
            Assert.Equal({"tbpVentas", "tbpOrdenEntrega", "tbpRemitos", "tbpContratos", "tbpCuenta", "tbpRecibos", "tbpComunicaciones"}, frm.tabGestion.TabPages.Cast(Of TabPage).Select(Function(t) t.Name))
            ' The statement, both versions: each instalment; the movements after the balance brought forward.
            frm.tabGestion.SelectedTab = frm.tbpCuenta
            ' The hub keeps its statement viewer private, so it is read through Privado.
            Dim rv = CType(Privado(frm, "rvCuenta"), Telerik.ReportViewer.WinForms.ReportViewer)
            ' The first version shows one row per instalment, with its amount and what has been
            ' paid.
            Assert.Equal({"1|1000.00|0.00", "2|1000.00|0.00", "3|1000.00|0.00"}, Filas(rv.Report, {"Cuota", "Importe", "Pagado"}))
            ' Changing the version takes effect only after btnBuscarCuenta reloads.
            frm.cbxTipoEstdoCuenta.SelectedItem = "Version Nueva"
            frm.btnBuscarCuenta.PerformClick()
            ' The running balance starts at 0 and adds 1000 per instalment: 1000, 2000, 3000. The
            ' brought-forward row has no instalment.
            Assert.Equal({"SALDO ANTERIOR||0", "FACTURACION VENTA|1|1000.00", "FACTURACION VENTA|2|2000.00", "FACTURACION VENTA|3|3000.00"}, Filas(rv.Report, {"Operacion", "Cuota", "Saldo"}))
            ' A receipt of 1500 through FrmCobranzas, shown; then annulled.
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            Using dlg As New Dialogos(Cobro("1500"))
                frm.btnNuevoRecibo.PerformClick()
            End Using
            ' Single holds because this client has no other receipt.
            Dim r = Items(Of recibo)(frm.dgvRecibos).Single
            ' The 1500 pays the earliest instalment in full and 500 of the next.
            Assert.Equal({"1|1000.00", "2|500.00"}, Informe("cuota", "importe"))
            ' The stored receipt lines match the report's split.
            Assert.Equal("1:1000.00,2:500.00", BD.Escalar("SELECT GROUP_CONCAT(cuota, ':', importe ORDER BY cuota) FROM recibo_linea WHERE recibo_id = @p0", r.id))
            Elegir(Of recibo)(frm.dgvRecibos, Function(x) x.id = r.id)
            ' Both dialogs that annulling opens are answered with OK.
            Using dlg As New Dialogos(DialogResult.OK, DialogResult.OK)
                frm.btnAnularRecibo.PerformClick()
            End Using
            Assert.True(CBool(BD.Escalar("SELECT anulado FROM recibo WHERE id = @p0", r.id)))
            ' Sums the diary lines of the collection and of its annulment, both found by the
            ' receipt number. A total of zero means the annulment fully reverses the collection.
            Assert.Equal(0D, CDec(BD.Escalar("SELECT SUM(debe - haber) FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id WHERE p.comprobante = @p0 AND p.operacion IN ('COBRANZA', 'ANULACION RECIBO')", r.nro_recibo)))
            ' The agenda: a new entry started by the member, then an answer to it.
            frm.tabGestion.SelectedTab = frm.tbpComunicaciones
            ' FrmIngresar asks for the new entry's category. It picks category 15001 by id.
            Dim categoria As Action(Of Form) = Sub(f)
                                                   Dim d = CType(f, FrmIngresar)
                                                   d.cbxValor.SelectedIndex = d.cbxValor.Items.Cast(Of comunicacion_cat).ToList.FindIndex(Function(c) c.id = 15001)
                                                   d.btnAceptar.PerformClick()
                                               End Sub
            Using dlg As New Dialogos(categoria)
                frm.btnComNueva.PerformClick()
            End Using
            frm.txtRespObservac.Text = "Pide el plan de pagos"
            ' The first line is sent on the new entry. btnResponder then prepares the answer,
            ' which is sent as the second line.
            frm.btnRespEnviar.PerformClick()
            frm.btnResponder.PerformClick()
            frm.txtRespObservac.Text = "Se le envio el plan"
            frm.btnRespEnviar.PerformClick()
            ' Grouping by communication gives one row only if both lines are on the same entry, in
            ' the order sent.
            Assert.Equal("15001:Pide el plan de pagos|Se le envio el plan", BD.Escalar("SELECT CONCAT(c.comunicacion_cat_id, ':', GROUP_CONCAT(l.observaciones ORDER BY l.id SEPARATOR '|')) FROM comunicacion c JOIN comunicacion_linea l ON l.comunicacion_id = c.id WHERE c.entidad_id = @p0 GROUP BY c.id", fac.entidad_id))
            ' The invoice's chequera, preprinted invoice and remito; the grids to Excel (export authorized by the supervisor).
            frm.tabGestion.SelectedTab = frm.tbpVentas
            ' The prints work on the invoice chosen in the sales grid.
            ElegirFactura(frm, fac.id)
            frm.btnImprimirChequera.PerformClick()
            ' The chequera has one coupon per instalment, numbered "n/3".
            Assert.Equal({"1/3|1000.00", "2/3|1000.00", "3/3|1000.00"}, Informe("Cuota", "Importe"))
            frm.btnImprimirFactura.PerformClick()
            Assert.Equal({"HELADERA|3000.00"}, Informe("descripcion", "Total"))
            ' The remito print raises four prompts, answered in this order.
            Using dlg As New Dialogos(DialogResult.Yes, DialogResult.No, DialogResult.Yes, DialogResult.No)
                frm.btnImprimirRemitoFactura.PerformClick()
            End Using
            Assert.Equal({"1.000|HELADERA|3000.00"}, Informe("Cantidad", "Descripcion", "ValorDeclarado"))
            ' Each Excel export asks for authorization first, which the supervisor gives.
            Using dlg As New Dialogos(Autoriza)
                frm.btnExportarExcelFacturas.PerformClick()
            End Using
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            Using dlg As New Dialogos(Autoriza)
                frm.btnExportarExcelRecibos.PerformClick()
            End Using
        End Using
        ' Checked after the main window closes: one new workbook per export.
        Assert.Equal(libros + 2, Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length)
    End Sub

    <Fact>
    Public Sub SinPermisoLaFechaNoCambiaYElVendedorPideAutorizacion()
        Dim fac = ClienteConVenta("15102")
        ' The permission's id as a subquery, used both to remove the permission and to put it
        ' back.
        Dim permiso = "SELECT id FROM permiso WHERE nombre = 'MODIFICAR FECHA FACTURA VENTA'"
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15102")
            ElegirFactura(frm, fac.id)
            ' Without the permission the date is refused; with it, DlgSeleccionarFecha changes it and its process's.
            BD.Escalar("DELETE FROM rol_permiso WHERE rol_id = 1 AND permiso_id = (" & permiso & ")")
            Try
                Using dlg As New Dialogos(DialogResult.OK)
                    frm.ModificarFechaToolStripMenuItem.PerformClick()
                    Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("El usuario no tiene permiso para: MODIFICAR FECHA FACTURA VENTA"))
                End Using
            Finally
                ' Replace turns the subquery into "SELECT 1, id", which inserts the pair (rol_id
                ' 1, the permission's id).
                BD.Escalar("INSERT INTO rol_permiso (rol_id, permiso_id) " & permiso.Replace("SELECT id", "SELECT 1, id"))
            End Try
            ' One day after the invoice date, so the change is seen.
            Dim nueva = fac.fecha.AddDays(1)
            ' Sets the date and accepts. OK then answers the notice.
            Using dlg As New Dialogos(Clic(Function(f)
                                               CType(f, DlgSeleccionarFecha).dtpFecha.Value = nueva
                                               Return CType(f, DlgSeleccionarFecha).btnAceptar
                                           End Function), DialogResult.OK)
                frm.ModificarFechaToolStripMenuItem.PerformClick()
            End Using
            ' Joining on DATE(p.fechahora) = f.fecha returns the new date only if the invoice's
            ' process moved to it too.
            Assert.Equal(nueva, CDate(BD.Escalar("SELECT f.fecha FROM factura f JOIN proceso p ON p.id = f.proceso_id AND DATE(p.fechahora) = f.fecha WHERE f.id = @p0", fac.id)))
            ' The vendor, which the session's user may not change: the supervisor's wrong password is refused, the right one authorizes.
            Dim vendedor As Action(Of Form) = Sub(f)
                                                  Dim d = CType(f, FrmIngresar)
                                                  d.cbxValor.SelectedIndex = d.cbxValor.Items.Cast(Of usuario).ToList.FindIndex(Function(x) x.id = 15002)
                                                  d.btnAceptar.PerformClick()
                                              End Sub
            ' The first answer, to FrmAutorizar, tries a wrong password. Its refusal is answered
            ' with OK, and the form must stay open. Autoriza then gives the right password. The
            ' vendor chooser and the notice follow in turn.
            Dim autorizaTarde As Action(Of Form) = Sub(f)
                                                       CType(f, FrmAutorizar).txtClave.Text = "4321"
                                                       Using dlg As New Dialogos(DialogResult.OK)
                                                           CType(f, FrmAutorizar).btnAceptar.PerformClick()
                                                       End Using
                                                       Assert.True(f.Visible)
                                                       Autoriza(f)
                                                   End Sub
            ElegirFactura(frm, fac.id)
            Using dlg As New Dialogos(autorizaTarde, vendedor, DialogResult.OK)
                frm.ModificarVendedorToolStripMenuItem.PerformClick()
            End Using
            Assert.Equal(15002, CInt(BD.Escalar("SELECT usuario_id FROM factura WHERE id = @p0", fac.id)))
            ' The authorization is recorded once, with 15001 as the user who authorized and user 1
            ' as the one authorized for this permission.
            Assert.Equal(1L, CLng(BD.Escalar("SELECT COUNT(*) FROM usuario_autorizado WHERE usuario_id = 15001 AND autorizado_id = 1 AND permiso = 'MODIFICAR_VENDEDOR_FACTURA_VENTA'")))
        End Using
    End Sub

    <Fact>
    Public Sub AnularDejaElComprobanteConSuContraasientoYEliminarLoBorra()
        Dim anular = ClienteConVenta("15103")
        Dim entidad = anular.entidad_id
        Dim eliminar = ClienteConVenta("15104")
        ' The second sale's invoice and its entries move to the first client. Both invoices then
        ' show in one hub.
        BD.Escalar("UPDATE factura SET entidad_id = @p0 WHERE id = @p1; UPDATE libro_diario SET entidad_id = @p0 WHERE proceso_id = @p2", entidad, eliminar.id, eliminar.proceso_id)
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15103")
            ' A receipt pays the first invoice's first instalment: that invoice cannot be deleted, only annulled.
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            Using dlg As New Dialogos(Cobro("1000"))
                frm.btnNuevoRecibo.PerformClick()
            End Using
            ' Informe with no columns only closes the receipt's report.
            Informe()
            Dim recibo = Items(Of recibo)(frm.dgvRecibos).Single
            frm.tabGestion.SelectedTab = frm.tbpVentas
            ElegirFactura(frm, anular.id)
            Using dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
                frm.btnEliminarFactura.PerformClick()
                ' The invoice with a receipt is refused deletion.
                Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("No se puede eliminar la factura ya que tiene recibos asociados."))
            End Using
            ' The receipt annulled, the invoice is annulled with the reason given: it stays, and its entry is reversed.
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            Elegir(Of recibo)(frm.dgvRecibos, Function(x) x.id = recibo.id)
            Using dlg As New Dialogos(DialogResult.OK, DialogResult.OK)
                frm.btnAnularRecibo.PerformClick()
            End Using
            frm.tabGestion.SelectedTab = frm.tbpVentas
            ElegirFactura(frm, anular.id)
            Dim motivo As Action(Of Form) = Sub(f)
                                                Dim todos As Func(Of Control, IEnumerable(Of Control)) = Function(c) c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(todos(x)))
                                                todos(f).OfType(Of TextBox).First.Text = "ERROR DE CARGA"
                                                f.DialogResult = DialogResult.OK
                                            End Sub
            ' Yes confirms, motivo enters the reason, and OK closes the notice.
            Using dlg As New Dialogos(DialogResult.Yes, motivo, DialogResult.OK)
                frm.btnAnularFactura.PerformClick()
            End Using
            ' The annulment process is joined by the invoice number. The diary sum runs over the
            ' original and annulment processes, and "1:0.00" means annulled and fully reversed. If
            ' there were no annulment process, the query would return no row.
            Assert.Equal("1:0.00", BD.Escalar("SELECT CONCAT(f.anulado, ':', SUM(l.debe - l.haber)) FROM factura f JOIN proceso p ON p.comprobante = f.nro_factura AND p.operacion = 'ANULACION FACTURA VENTA'" &
                                              " JOIN libro_diario l ON l.proceso_id IN (f.proceso_id, p.id) WHERE f.id = @p0 GROUP BY f.id", anular.id))
            ' The other, deleted: it goes with its entry and process.
            ElegirFactura(frm, eliminar.id)
            Using dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
                frm.btnEliminarFactura.PerformClick()
            End Using
            ' The three counts must all be zero: the invoice, its diary lines and its process.
            Assert.Equal(0L, CLng(BD.Escalar("SELECT (SELECT COUNT(*) FROM factura WHERE id = @p0) + (SELECT COUNT(*) FROM libro_diario WHERE proceso_id = @p1) + (SELECT COUNT(*) FROM proceso WHERE id = @p1)", eliminar.id, eliminar.proceso_id)))
            Assert.Equal({anular.id}, Items(Of factura)(frm.dgvFacturas).Select(Function(f) f.id))
            ' Receipts alike: the annulled one stays, a deleted one goes with its lines and entry.
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            ' The annulled receipt is still listed before it is deleted.
            Assert.Equal({recibo.id}, Items(Of recibo)(frm.dgvRecibos).Select(Function(x) x.id))
            Using dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
                frm.btnEliminarRecibo.PerformClick()
            End Using
            ' Deleting the receipt removes its lines and the diary lines of its process.
            Assert.Equal(0L, CLng(BD.Escalar("SELECT (SELECT COUNT(*) FROM recibo WHERE id = @p0) + (SELECT COUNT(*) FROM recibo_linea WHERE recibo_id = @p0) + (SELECT COUNT(*) FROM libro_diario WHERE proceso_id = @p1)", recibo.id, recibo.proceso_id)))
        End Using
    End Sub

    <Fact>
    Public Sub LasCuotasDebitadasSeRevierteYLasCuotasSeModifican()
        Dim fac = ClienteConVenta("15105")
        ' The bank debited the first instalment in a settlement.
        Dim liq = CInt(BD.Escalar("INSERT INTO proceso (operacion, fechahora, sucursal_id, usuario_id) VALUES ('LIQUIDACION BANCARIA', NOW(), 1, 1); SELECT LAST_INSERT_ID()"))
        ' Instalment 1 is credited 1000 on the agreement's account 15001. The same 1000 is debited
        ' on 12001 with cuota 0. This marks instalment 1 as debited.
        BD.Escalar("INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id, conciliado) VALUES" &
                   " (@p0, @p1, 15001, 0, 1000, @p2, 1, 3, CURDATE(), 1, 1), (@p0, @p1, 12001, 1000, 0, @p2, 0, 0, CURDATE(), 1, 1)", liq, fac.entidad_id, fac.nro_factura)
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15105")
            ElegirFactura(frm, fac.id)
            ' Single holds because this client has one invoice.
            Assert.True(Items(Of factura)(frm.dgvFacturas).Single.vTieneCuotasDebitadas)
            Using dlg As New Dialogos(Clic(Function(f)
                                               ' The first row of the list is the debited
                                               ' instalment; it is selected and accepted.
                                               Dim g = CType(f, FrmGrillaConBuscador)
                                               g.dgvLista.Rows(0).Selected = True
                                               Return g.btnAceptar
                                           End Function), DialogResult.OK)
                frm.btnRevertirCuotas.PerformClick()
            End Using
            ' It is owed again, on its account, against the account the bank credited.
            Assert.Equal("12001:0.00:1000.00,15001:1000.00:0.00", BD.Escalar("SELECT GROUP_CONCAT(l.cuenta_id, ':', l.debe, ':', l.haber ORDER BY l.cuenta_id) FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id" &
                                                                            " WHERE p.operacion = 'REVERSION CUOTA DEBITADA' AND l.comprobante = @p0 AND p.id IN (SELECT proceso_id FROM libro_diario WHERE entidad_id = @p1)", fac.nro_factura, fac.entidad_id))
            ' Reloaded from the database, the invoice no longer counts as having debited
            ' instalments.
            Assert.False(ClsDatos.PorId(Of factura)("factura", fac.id).vTieneCuotasDebitadas)
            ' The last instalment: due a month later, and 1200 instead of 1000; the 200 posted against sales.
            Dim vence = ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE proceso_id = @p0 AND cuota = 3", ClsVariablesSesion.Instancia.getConn, fac.proceso_id).Single.vencimiento.AddMonths(1)
            Using dlg As New Dialogos(Clic(Function(f)
                                               Dim d = CType(f, DlgCuotasCliModificar)
                                               ' The dialog's row is picked by invoice number and
                                               ' instalment, since the dialog may list more.
                                               Dim fila = Items(Of DlgCuotasCliModificar.FilaCuota)(d.dgvCuotas).Single(Function(x) x.Objeto.comprobante = fac.nro_factura AndAlso x.Objeto.cuota = 3)
                                               fila.Vencimiento = vence
                                               fila.Saldo = 1200
                                               Return d.btnAceptar
                                           End Function))
                frm.btnModificarCuotasConciliadas.PerformClick()
            End Using
            ' Instalment 3 is read back through the same query the program uses for a client's
            ' instalments.
            Dim cuota3 = libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, fac.entidad_id, Nothing, False, fac.nro_factura, Nothing).Single(Function(c) c.cuota = 3)
            Assert.Equal({vence.ToString("d"), "1200.00"}, {cuota3.vencimiento.ToString("d"), cuota3.saldo.ToString("0.00", Globalization.CultureInfo.InvariantCulture)})
            ' The increase of 200 (1200 - 1000) is debited on 15001 and credited on 12003.
            Assert.Equal("12003:0.00:200.00,15001:200.00:0.00", BD.Escalar("SELECT GROUP_CONCAT(l.cuenta_id, ':', l.debe, ':', l.haber ORDER BY l.cuenta_id) FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id" &
                                                                           " WHERE p.operacion = 'MODIFICACION CUOTAS' AND l.comprobante = @p0 AND p.id IN (SELECT proceso_id FROM libro_diario WHERE entidad_id = @p1)", fac.nro_factura, fac.entidad_id))
        End Using
    End Sub

    <Fact>
    Public Sub ElReciboPagaPrimeroLasCuotasQueVencenAntesYNoMasQueSuSaldo()
        Dim fac = ClienteConVenta("15106")
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15106")
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            ' Every check runs inside FrmCobranzas while it is open, before the receipt is saved.
            Dim probar As Action(Of Form) = Sub(f)
                                                Dim d = CType(f, modTesoreria.FrmCobranzas)
                                                Dim cuotas = Items(Of modTesoreria.FrmCobranzas.FilaCuota)(d.dgvCuotas)
                                                ' More than the debt: it is all paid, and the excess said.
                                                d.txtImporte.Text = "3500"
                                                ' 3500 against a debt of 3000 exceeds it by 500. The
                                                ' notice is answered with OK.
                                                Using dlg As New Dialogos(DialogResult.OK)
                                                    d.btnImputar.PerformClick()
                                                    Assert.Contains(dlg.Mensajes, Function(m) m.Contains("El importe supera la deuda en"))
                                                End Using
                                                ' Each instalment is paid in full at 1000.
                                                Assert.Equal({1000D, 1000D, 1000D}, cuotas.Select(Function(c) c.Importe))
                                                ' An instalment is not paid beyond its balance.
                                                cuotas(0).Importe = 1500
                                                ' The save is refused, so the form stays open for
                                                ' the next try.
                                                Using dlg As New Dialogos(DialogResult.OK)
                                                    d.btnGuardar.PerformClick()
                                                    Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("El importe de una cuota no puede superar su saldo."))
                                                End Using
                                                ' 1500: the first instalment in full, then half of the second; none of the third.
                                                d.txtImporte.Text = "1500"
                                                d.btnImputar.PerformClick()
                                                ' Cobrar marks which instalments are paid: 1000 goes
                                                ' to the first, 500 to the second, and nothing to
                                                ' the third.
                                                Assert.Equal({"True:1000", "True:500", "False:0"}, cuotas.Select(Function(c) c.Cobrar & ":" & c.Importe.ToString("0")))
                                                Clic(Function(x) d.btnGuardar)(f)
                                            End Sub
            Using dlg As New Dialogos(probar)
                frm.btnNuevoRecibo.PerformClick()
            End Using
            ' Only closes the receipt's report.
            Informe()
            ' Remaining balances: 1000 - 1000 = 0, 1000 - 500 = 500, and 1000 untouched.
            Assert.Equal("1:0.00,2:500.00,3:1000.00", String.Join(",", libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, fac.entidad_id, Nothing, False, fac.nro_factura, Nothing).
                                                                       Select(Function(c) c.cuota & ":" & c.saldo.ToString("0.00", Globalization.CultureInfo.InvariantCulture))))
        End Using
    End Sub

    <Fact>
    Public Sub AnularUnReciboDejaCadaCuotaConSuVencimiento()
        Dim fac = ClienteConVenta("15108")
        ' Takes a snapshot of the instalments as "instalment:due date:balance", ordered by
        ' instalment. Dates use the current culture's short format, which is the same on both
        ' calls.
        Dim cuotas = Function() String.Join(",", libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, fac.entidad_id, Nothing, False, fac.nro_factura, Nothing).
                                                 OrderBy(Function(c) c.cuota).Select(Function(c) c.cuota & ":" & c.vencimiento.ToString("d") & ":" & c.saldo.ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
        ' Taken before any receipt, to compare with the state after annulling.
        Dim antes = cuotas()
        Using principal As New FrmPrincipal
            Dim frm = Abrir(principal, "15108")
            frm.tabGestion.SelectedTab = frm.tbpRecibos
            ' 2500 pays the first two instalments and half of the third, which is not yet due; then the receipt is annulled.
            Using dlg As New Dialogos(Cobro("2500"))
                frm.btnNuevoRecibo.PerformClick()
            End Using
            ' 2500 pays 1000, 1000, then 500 of the third instalment.
            Assert.Equal({"1|1000.00", "2|1000.00", "3|500.00"}, Informe("cuota", "importe"))
            Dim r = Items(Of recibo)(frm.dgvRecibos).Single
            Elegir(Of recibo)(frm.dgvRecibos, Function(x) x.id = r.id)
            Using dlg As New Dialogos(DialogResult.OK, DialogResult.OK)
                ' OK answers both dialogs that annulling opens.
                frm.btnAnularRecibo.PerformClick()
            End Using
            Assert.True(CBool(BD.Escalar("SELECT anulado FROM recibo WHERE id = @p0", r.id)))
        End Using
        ' Owed again as before, each due when it was.
        Assert.Equal(antes, cuotas())
    End Sub

End Class
