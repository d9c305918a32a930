Imports modEntities

''' <summary>
''' Sales at the members' counter through FrmFacturaCliente, opened as the client hub opens it:
''' an invoice from a prefactura, a QR charge left unpaid and one paid, a credit note and a payments-only edit.
''' </summary>
Public Class VentasSociosTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>Answers FrmPago: the payment method and amount, accepted.</summary>
    Public Shared Function Pago(forma_pago_id As Integer, importe As String) As Action(Of Form)
        Return Sub(f)
                   Dim d = CType(f, modTesoreria.FrmPago)
                   d.cbxFormaPago.SelectedValue = forma_pago_id
                   d.txtImporte.Text = importe
                   d.btnAceptar.PerformClick()
               End Sub
    End Function

    ''' <summary>A prefactura of the counter's member for a new unit of the diary, paid in cash, as ClsFacturaVta stores it.</summary>
    Private Shared Function PrefacturaGuardada() As prefactura
        Dim u = VentasTests.Unidad(13001, 1000)
        Dim pre As New ClsFacturaVta
        pre.Prefactura = New prefactura With {.entidad_id = 13002, .fecha = ClsMain.FechaHoy, .nro_prefactura = "0001-0013" & u.id, .sucursal_id = 1, .usuario_id = 13001}
        pre.Factura.Cliente = pre.Prefactura.Cliente
        pre.Factura.lst_FacturaLinea.Add(New factura_linea With {.producto_stk_id = u.id, .producto_id = 13001, .cantidad = 1, .precio = 1000, .iva = 21, .descripcion = "AGENDA DEL SOCIO", .deposito_id = 12001})
        pre.Factura.lst_Pago.Add(New pago With {.forma_pago_id = 13001, .importe = 1210})
        VentasTests.EnTransaccion(pre, Sub() pre.PersistirPrefactura(False))
        Dim pf As New prefactura
        pf.FillByprefactura(pre.Prefactura.id, ClsVariablesSesion.Instancia.getConn)
        Return pf
    End Function

    ''' <summary>Opens the form as the client hub does (a dialog, here shown without waiting), works it and saves it with the answers given.</summary>
    Private Shared Function Guardar(frm As FrmFacturaCliente, preparar As Action, ParamArray respuestas() As Object) As List(Of String)
        Using dlg As New Dialogos(respuestas)
            modPermisos.ClsPermisos.loadForm(frm, True).Show()
            Application.DoEvents()
            preparar()
            Assert.True(frm.btnGuardar.Enabled)
            frm.btnGuardar.PerformClick()
            Application.DoEvents()
            If frm.Visible Then frm.Close()
            Return dlg.Mensajes
        End Using
    End Function

    <Fact>
    Public Sub UnaFacturaDeLaPrefacturaEnEfectivoAsientaVentaStockYOrdenDeEntrega()
        Dim pf = PrefacturaGuardada()
        Dim unidad = pf.lst_PrefacturaLinea.Single.producto_stk_id
        Dim frm As New FrmFacturaCliente(pf, True)
        Dim mensajes = Guardar(frm, Sub() frm.chkRetiroPosterior.Checked = True, DialogResult.Yes, DialogResult.OK)
        Assert.Contains(mensajes, Function(m) m.Contains("Alta exitosa"))
        Dim f = CInt(BD.Escalar("SELECT factura_id FROM prefactura WHERE id = @p0", pf.id))
        Assert.Equal("VENTA:C:13002:13001:13001:1210.00", BD.Escalar("SELECT CONCAT(f.tipo_factura, ':', f.tipo, ':', f.entidad_id, ':', f.usuario_id, ':', p.forma_pago_id, ':', p.importe) FROM factura f JOIN pago p ON p.factura_id = f.id WHERE f.id = @p0", f))
        ' The unit is sold from the reserved depot and kept there for pick-up; the cash is debited and the sale and its VAT credited.
        Assert.Equal("VENTA:12002,RESERVADO:12002", BD.Escalar("SELECT GROUP_CONCAT(e.nombre, ':', m.deposito_id) FROM movimiento m JOIN movimiento_estado e ON e.id = m.movimiento_estado_id WHERE m.factura_id = @p0", f))
        Assert.Equal("12001:1210.00:0.00,12003:0.00:1000.00,12004:0.00:210.00", BD.Escalar("SELECT GROUP_CONCAT(l.cuenta_id, ':', l.debe, ':', l.haber ORDER BY l.cuenta_id) FROM libro_diario l JOIN factura f ON f.proceso_id = l.proceso_id WHERE f.id = @p0", f))
        ' Picked up later: a delivery order for the unit.
        Assert.Equal(1L, CLng(BD.Escalar("SELECT COUNT(*) FROM orden_entrega_linea l JOIN factura_linea fl ON fl.id = l.factura_linea_id WHERE fl.factura_id = @p0 AND fl.producto_stk_id = @p1", f, unidad)))
    End Sub

    <Fact>
    Public Sub FacturarLaPrefacturaLaCierraYSacaSusUnidadesDelStockSinCopiarlaBajoElIdCero()
        Dim pf = PrefacturaGuardada()
        Dim unidad = pf.lst_PrefacturaLinea.Single.producto_stk_id
        ' The prefactura was made an hour before the sale.
        BD.Escalar("UPDATE movimiento SET fechahora = fechahora - INTERVAL 1 HOUR WHERE producto_stk_id = @p0", unidad)
        Dim mensajes = Guardar(New FrmFacturaCliente(pf, True), Sub()
                                                                 End Sub, DialogResult.Yes, DialogResult.OK)
        Assert.Contains(mensajes, Function(m) m.Contains("Alta exitosa"))
        Assert.True(CBool(BD.Escalar("SELECT baja FROM prefactura WHERE id = @p0", pf.id)))
        ' Reserved by the prefactura, then sold: the last movement takes the unit out of stock.
        Assert.Equal("INGRESO,PREFACTURA EGRESO,PREFACTURA INGRESO,VENTA", BD.Escalar("SELECT GROUP_CONCAT(e.nombre ORDER BY m.fechahora, m.id) FROM movimiento m JOIN movimiento_estado e ON e.id = m.movimiento_estado_id WHERE m.producto_stk_id = @p0", unidad))
        Assert.False(ClsDatos.PorId(Of producto_stk)("producto_stk", unidad).isStock())
        Assert.Equal(0L, CLng(BD.Escalar("SELECT (SELECT COUNT(*) FROM prefactura_linea WHERE prefactura_id = 0) + (SELECT COUNT(*) FROM prefactura_pago WHERE prefactura_id = 0)")))
    End Sub

    ''' <summary>A sale of a new unit of the diary to the counter's member, paid in cash, as FrmFacturaCliente records it; the invoice as stored.</summary>
    Private Shared Function FacturaGuardada() As factura
        Dim cls = VentasTests.Venta(13002, 0, VentasTests.Unidad(13001, 1000))
        cls.Factura.lst_Pago = New List(Of pago) From {New pago With {.forma_pago_id = 13001, .importe = 1210}}
        cls.Factura.usuario_id = 13001
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(False, False))
        Dim f As New factura
        f.FillByfactura(cls.Factura.id, ClsVariablesSesion.Instancia.getConn)
        Return f
    End Function

    ''' <summary>The process's ledger lines as "account:debe:haber".</summary>
    Private Shared Function Asiento(proceso_id As Integer) As String
        Return CStr(BD.Escalar("SELECT GROUP_CONCAT(cuenta_id, ':', debe, ':', haber ORDER BY cuenta_id) FROM libro_diario WHERE proceso_id = @p0", proceso_id))
    End Function

    <Fact>
    Public Sub UnaNotaDeCreditoDevuelveLaUnidadAlDepositoElegidoYRevierteElAsiento()
        Dim f = FacturaGuardada()
        Dim unidad = f.lst_FacturaLinea.Single.producto_stk_id
        Dim frm As New FrmFacturaCliente(f.Clone, f.conciliado)
        ' Sure? Yes; the depot the returned unit goes into; done.
        Dim deposito As Action(Of Form) = Sub(d)
                                              CType(d, FrmIngresar).cbxValor.SelectedValue = 12001
                                              CType(d, FrmIngresar).btnAceptar.PerformClick()
                                          End Sub
        Dim mensajes = Guardar(frm, Sub()
                                    End Sub, DialogResult.Yes, deposito, DialogResult.OK)
        Assert.Contains(mensajes, Function(m) m.Contains("Alta exitosa"))
        Dim nc = CInt(BD.Escalar("SELECT f.id FROM factura f JOIN factura_linea l ON l.factura_id = f.id WHERE f.tipo_factura = 'NOTA DE CREDITO' AND l.producto_stk_id = @p0", unidad))
        Assert.Equal("-1000.00:13001:-1210.00", BD.Escalar("SELECT CONCAT(l.precio, ':', p.forma_pago_id, ':', p.importe) FROM factura_linea l JOIN pago p ON p.factura_id = l.factura_id WHERE l.factura_id = @p0", nc))
        Assert.Equal(12001, DepositoDe(unidad))
        ' The sale's entry turned over: cash credited, sales and VAT debited.
        Assert.Equal("12001:1210.00:0.00,12003:0.00:1000.00,12004:0.00:210.00", Asiento(f.proceso_id))
        Assert.Equal("12001:0.00:1210.00,12003:1000.00:0.00,12004:210.00:0.00", Asiento(CInt(BD.Escalar("SELECT proceso_id FROM factura WHERE id = @p0", nc))))
    End Sub

    <Fact>
    Public Sub CambiarSoloLosPagosVuelveAAsentarLaFacturaConLaNuevaFormaDePago()
        Dim f = FacturaGuardada()
        Dim frm As New FrmFacturaCliente(f)
        Dim mensajes = Guardar(frm, Sub()
                                        frm.dgvPago.CurrentCell = frm.dgvPago.Rows(0).Cells(0)
                                        frm.btnModificarPago.PerformClick()
                                    End Sub, Pago(13003, "1210"), DialogResult.OK)
        Assert.Contains(mensajes, Function(m) m.Contains("Alta exitosa"))
        Assert.Equal("13003:1210.00", BD.Escalar("SELECT GROUP_CONCAT(forma_pago_id, ':', importe) FROM pago WHERE factura_id = @p0", f.id))
        Assert.Equal("12003:0.00:1000.00,12004:0.00:210.00,11210003:1210.00:0.00", Asiento(f.proceso_id))
    End Sub

    <Fact>
    Public Sub LaPromocionBajaElTotalLosPagosDebenCubrirloYUnQRSinPagarNoGuardaNada()
        Dim u = VentasTests.Unidad(13001, 1000)
        Dim cli As New cliente
        cli.FillBycliente(13002, ClsVariablesSesion.Instancia.getConn)
        Dim frm As New FrmFacturaCliente(cli, True)
        Dim total = "", antes = CLng(BD.Escalar("SELECT COUNT(*) FROM factura"))
        Dim promo As Action(Of Form) = Sub(d)
                                           Dim p = CType(d, DlgPromocion)
                                           p.dgvPromociones.CurrentCell = p.dgvPromociones.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, promocion_linea).id = 13001).Cells(0)
                                           p.btnAceptar.PerformClick()
                                       End Sub
        ' The unit by its id, the product's promotion, a save with nothing paid; the QR payment of the total, a save.
        Dim mensajes = Guardar(frm, Sub()
                                        frm.txtCodigoProducto.Text = CStr(u.id)
                                        frm.btnBuscarProducto.PerformClick()
                                        frm.dgvLineas.CurrentCell = frm.dgvLineas.Rows(0).Cells(1)
                                        frm.cmsLinea.Show(frm.dgvLineas, New Point(10, 10))
                                        frm.btnPromoProducto.PerformClick()
                                        frm.cmsLinea.Close()
                                        total = frm.lblTotalFactura.Text
                                        frm.btnGuardar.PerformClick()
                                        frm.dgvPago.CurrentCell = frm.dgvPago.Rows(0).Cells(0)
                                        frm.btnModificarPago.PerformClick()
                                    End Sub, promo, DialogResult.Yes, DialogResult.OK, Pago(13002, "1149,50"), DialogResult.Yes)
        ' 5% off the diary's 1000, then its VAT: 950 + 199.50.
        Assert.Equal("Total: $1.149,50", total)
        Assert.Contains(mensajes, Function(m) m.Contains("Existe una diferencia de -$1.149,50"))
        ' The QR charge is left unpaid: the save stops with no message and records nothing.
        Assert.Equal(antes, CLng(BD.Escalar("SELECT COUNT(*) FROM factura")))
        Assert.Equal(12001, DepositoDe(u.id))
        Assert.DoesNotContain(mensajes, Function(m) m.Contains("Alta exitosa"))
    End Sub

    ''' <summary>The number of the newest order on the branch's QR box: the stand-in numbers them CAJA-13001-1, -2, ...</summary>
    Private Shared Function UltimaOrdenQR() As Integer
        Dim n = 0
        Do While MercadoPago.ServicioQR.Estado("CAJA-13001-" & (n + 1)) <> "not_found"
            n += 1
        Loop
        Return n
    End Function

    <Fact>
    Public Sub UnQRPagadoMientrasElFormularioEsperaGuardaLaFactura()
        Dim u = VentasTests.Unidad(13001, 1000)
        Dim cli As New cliente
        cli.FillBycliente(13002, ClsVariablesSesion.Instancia.getConn)
        Dim frm As New FrmFacturaCliente(cli, True)
        Dim orden = "CAJA-13001-" & (UltimaOrdenQR() + 1)
        ' The buyer pays the order once the form has placed it and waits for the payment.
        Using paga As New Timer With {.Interval = 100}
            AddHandler paga.Tick, Sub()
                                      If MercadoPago.ServicioQR.Estado(orden) = "pending" Then MercadoPago.ServicioQR.MarcarPagada(orden)
                                  End Sub
            paga.Start()
            ' The unit by its id, the QR payment of the total, a save.
            Dim mensajes = Guardar(frm, Sub()
                                            frm.txtCodigoProducto.Text = CStr(u.id)
                                            frm.btnBuscarProducto.PerformClick()
                                            frm.dgvPago.CurrentCell = frm.dgvPago.Rows(0).Cells(0)
                                            frm.btnModificarPago.PerformClick()
                                        End Sub, Pago(13002, "1210"), DialogResult.Yes, DialogResult.OK)
            Assert.Contains(mensajes, Function(m) m.Contains("Alta exitosa"))
        End Using
        Dim f = CInt(BD.Escalar("SELECT MAX(factura_id) FROM factura_linea WHERE producto_stk_id = @p0", u.id))
        ' Paid by QR, with the order's reference, the order kept paid; the QR account is debited and the sale and its VAT credited.
        Assert.Equal("13002:1210.00:" & orden, BD.Escalar("SELECT GROUP_CONCAT(p.forma_pago_id, ':', p.importe, ':', c.nro_referencia) FROM pago p JOIN pago_cuenta c ON c.pago_id = p.id WHERE p.factura_id = @p0", f))
        Assert.Equal("approved", MercadoPago.ServicioQR.Estado(orden))
        Assert.Equal("12003:0.00:1000.00,12004:0.00:210.00,13001:1210.00:0.00", Asiento(CInt(BD.Escalar("SELECT proceso_id FROM factura WHERE id = @p0", f))))
    End Sub

End Class
