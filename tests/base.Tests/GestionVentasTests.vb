Imports modEntities

''' <summary>What the client hub does with an invoice through modVentas.ClsFacturaVta.</summary>
Public Class GestionVentasTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>A sale of new units recorded as FrmFacturaCliente does.</summary>
    Private Shared Function Vendida(haceOrdenEntrega As Boolean, cupon As Integer, ParamArray productos() As Integer) As ClsFacturaVta
        Dim cls = VentasTests.Venta(12003, cupon, productos.Select(Function(p) VentasTests.Unidad(p, 100)).ToArray)
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(haceOrdenEntrega, False))
        Return cls
    End Function

    ''' <summary>Types the text into the next dialog with a text box and accepts it.</summary>
    Private Class Escribe
        Implements IDisposable
        Private WithEvents reloj As New Timer With {.Interval = 50}
        Private ReadOnly texto As String
        Public Sub New(texto As String)
            Me.texto = texto
            reloj.Start()
        End Sub
        Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
            For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible).ToList
                Dim caja = Todos(f).OfType(Of TextBox).FirstOrDefault
                If caja Is Nothing Then Continue For
                caja.Text = texto
                f.DialogResult = DialogResult.OK
            Next
        End Sub
        Private Shared Function Todos(c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Todos(x)))
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
            reloj.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub SoloPagosCambiaLosPagosYReasientaLaFactura()
        Dim cls = Vendida(False, 90020, 12003)
        cls.Factura.lst_Pago = New List(Of pago) From {New pago With {.forma_pago_id = 1, .importe = 121}}
        cls.SePuedenModificarPagos(cls.Factura)
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaSoloPagos())
        Assert.Equal("1:121.00", BD.Escalar("SELECT GROUP_CONCAT(forma_pago_id, ':', importe) FROM pago WHERE factura_id = @p0", cls.Factura.id))
        ' Now cash, at the cash account, instead of the card.
        Assert.Equal("12001:121.00:0.00,12003:0.00:100.00,12004:0.00:21.00", BD.Escalar("SELECT GROUP_CONCAT(cuenta_id, ':', debe, ':', haber ORDER BY cuenta_id) FROM libro_diario WHERE proceso_id = @p0", cls.Factura.proceso_id))
        Assert.Equal(0L, CLng(BD.Escalar("SELECT COUNT(*) FROM pago_tarjeta t JOIN pago p ON p.id = t.pago_id WHERE p.factura_id = @p0", cls.Factura.id)))
    End Sub

    <Fact>
    Public Sub EliminarFacturaDeshaceTodoLoQueHizo()
        Dim cls = Vendida(True, 90021, 12003, 12002)
        Dim f = cls.Factura
        Dim unidades = f.lst_FacturaLinea.Select(Function(l) l.producto_stk_id).ToList
        VentasTests.EnTransaccion(cls, Sub() cls.EliminarFactura())
        Assert.Equal(0L, CLng(BD.Escalar("SELECT (SELECT COUNT(*) FROM factura WHERE id = @p0) + (SELECT COUNT(*) FROM factura_linea WHERE factura_id = @p0) + (SELECT COUNT(*) FROM pago WHERE factura_id = @p0)" &
                                         " + (SELECT COUNT(*) FROM libro_diario WHERE proceso_id = @p1) + (SELECT COUNT(*) FROM proceso WHERE id = @p1) + (SELECT COUNT(*) FROM movimiento WHERE factura_id = @p0)" &
                                         " + (SELECT COUNT(*) FROM orden_entrega WHERE nro_factura = @p2 AND entidad_id = 12003)", f.id, f.proceso_id, f.nro_factura)))
        For Each u In unidades
            Dim stk = ClsDatos.PorId(Of producto_stk)("producto_stk", u)
            Assert.False(stk.vendido)
            Assert.True(stk.isStock(ClsDatos.PorId(Of deposito)("deposito", 12001)))
        Next
        Assert.Contains(f.nro_factura, CStr(BD.Escalar("SELECT log FROM log WHERE tabla = 'factura' AND clave = @p0", f.id)))
    End Sub

    <Fact>
    Public Sub AnularFacturaPideElMotivoYRevierteAsientoYStock()
        Dim cls = Vendida(True, 90022, 12003)
        Dim f = ClsDatos.PorId(Of factura)("factura", cls.Factura.id)
        Dim hub As New modVentas.ClsFacturaVta
        Using escribe As New Escribe("EL CLIENTE DESISTIO")
            Assert.True(hub.AnularFacturaControles(f))
        End Using
        Assert.True(CBool(BD.Escalar("SELECT anulado FROM factura WHERE id = @p0", f.id)))
        Dim anulacion = CInt(BD.Escalar("SELECT id FROM proceso WHERE operacion = 'ANULACION FACTURA VENTA' AND comprobante = @p0 AND observacion = 'EL CLIENTE DESISTIO'", f.nro_factura))
        Assert.Equal("12002:0.00:121.00,12003:100.00:0.00,12004:21.00:0.00", BD.Escalar("SELECT GROUP_CONCAT(cuenta_id, ':', debe, ':', haber ORDER BY cuenta_id) FROM libro_diario WHERE proceso_id = @p0", anulacion))
        Dim u = ClsDatos.PorId(Of producto_stk)("producto_stk", f.lst_FacturaLinea.Single.producto_stk_id)
        Assert.True(u.isStock(ClsDatos.PorId(Of deposito)("deposito", 12001)))
        Assert.False(u.vendido)
        ' Once annulled, it is not annulled again.
        Using d As New Dialogos()
            Assert.False(hub.AnularFacturaControles(ClsDatos.PorId(Of factura)("factura", f.id)))
            Assert.Contains(d.Mensajes, Function(m) m.Contains("ya está anulado"))
        End Using
    End Sub

    <Fact>
    Public Sub RevertirCuotasDebitadasDevuelveLaDeudaDeLaCuota()
        Dim cls As New ClsFacturaVta
        With cls.Factura
            .tipo_factura = "VENTA" : .tipo = "B" : .entidad_id = 12002 : .sucursal_id = 1 : .pto_vta_id = 12001
            .nro_factura = "0002-" & CStr(.ReturnLastNro(1, "B", False, 12001)).PadLeft(8, "0"c)
            .lst_FacturaLinea.Add(New factura_linea With {.producto_id = 12003, .cantidad = 1, .precio = 200, .descripcion = "CUADERNO"})
            Dim p As New pago With {.forma_pago_id = 12002, .importe = 200}
            p.PagoCtaCte.cuotas = 2
            p.PagoCtaCte.vencimiento = New Date(2026, 11, 10)
            .lst_Pago.Add(p)
        End With
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(False, False))
        ' A bank settlement paid the first instalment.
        Dim liq = CInt(BD.Escalar("INSERT INTO proceso (operacion, fechahora) VALUES ('LIQUIDACION BANCARIA', NOW()); SELECT LAST_INSERT_ID()"))
        BD.Escalar("INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, comprobante) VALUES (@p0, 12002, 12001, 100, @p1)", liq, cls.Factura.nro_factura)
        BD.Escalar("INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, haber, comprobante, cuota, cuotas) VALUES (@p0, 12002, 12005, 100, @p1, 1, 2)", liq, cls.Factura.nro_factura)
        Dim debitada = ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE proceso_id = @p0 AND haber > 0", ClsVariablesSesion.Instancia.getConn, liq)
        VentasTests.EnTransaccion(cls, Sub() cls.RevertirCuotasDebitadas(debitada))
        Dim cuota = libro_diario.FillSaldoCuotaByComprobanteCuota(12002, cls.Factura.nro_factura, 12005, 1).Single
        Assert.Equal(100D, cuota.saldo)
        Assert.Equal("12001:0.00:100.00,12005:100.00:0.00", BD.Escalar("SELECT GROUP_CONCAT(l.cuenta_id, ':', l.debe, ':', l.haber ORDER BY l.cuenta_id) FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id WHERE p.operacion = 'REVERSION CUOTA DEBITADA' AND p.comprobante = @p0", cls.Factura.nro_factura))
    End Sub

End Class
