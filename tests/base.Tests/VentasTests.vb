Imports modEntities

''' <summary>The sales classes as the sales screens call them: invoices, printing.</summary>
Public Class VentasTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>A new unit of the product, in the central depot (12001).</summary>
    Friend Shared Function Unidad(producto_id As Integer, precio As Decimal) As producto_stk
        Dim id = CInt(BD.Escalar("INSERT INTO producto_stk (producto_id, precio) VALUES (@p0, @p1); SELECT LAST_INSERT_ID()", producto_id, precio))
        BD.Escalar("INSERT INTO movimiento (fechahora, movimiento_estado_id, estado, producto_stk_id, deposito_id) VALUES ('2026-09-01', 12001, 'INGRESO', @p0, 12001)", id)
        Return ClsDatos.PorId(Of producto_stk)("producto_stk", id)
    End Function

    ''' <summary>An invoice B at the counter for the client, a line for each unit (VAT 21%), paid by card with that coupon.</summary>
    Friend Shared Function Venta(cliente_id As Integer, cupon As Integer, ParamArray unidades() As producto_stk) As ClsFacturaVta
        Dim cls As New ClsFacturaVta
        With cls.Factura
            .tipo_factura = "VENTA"
            .tipo = "B"
            .entidad_id = cliente_id
            .sucursal_id = 1
            .pto_vta_id = 12001
            .conciliado = True
            .nro_factura = "0002-" & CStr(.ReturnLastNro(1, "B", True, 12001)).PadLeft(8, "0"c)
            For Each u In unidades
                .lst_FacturaLinea.Add(New factura_linea With {.producto_stk_id = u.id, .Producto_stk = u, .producto_id = u.producto_id, .cantidad = 1, .precio = u.precio,
                                                              .iva = 21, .descripcion = u.Producto.descripcion, .moneda_id = 1})
            Next
            Dim total = .v_TotalFactura
            Dim p As New pago With {.forma_pago_id = 12001, .importe = total}
            p.PagoTarjeta.lote_id = 7
            p.PagoTarjeta.cupon = cupon
            p.PagoTarjeta.cuotas = 1
            .lst_Pago.Add(p)
        End With
        Return cls
    End Function

    ''' <summary>Runs the writes in the session's transaction, as the screens do: committed, or rolled back on an error.</summary>
    Friend Shared Sub EnTransaccion(cls As ClsMain, escribir As Action)
        cls.IniciarTrn()
        Try
            escribir()
            cls.gettrn.Commit()
        Catch
            cls.gettrn.Rollback()
            Throw
        End Try
    End Sub

    ''' <summary>Sum of debe and of haber of the process's ledger lines.</summary>
    Friend Shared Function Asiento(proceso_id As Integer) As Decimal()
        Return {CDec(BD.Escalar("SELECT SUM(debe) FROM libro_diario WHERE proceso_id = @p0", proceso_id)), CDec(BD.Escalar("SELECT SUM(haber) FROM libro_diario WHERE proceso_id = @p0", proceso_id))}
    End Function

    <Fact>
    Public Sub PersistirFacturaVentaAsientaFacturaStockLibroYOrdenDeEntrega()
        Dim u1 = Unidad(12001, 1000), u2 = Unidad(12002, 500)
        Dim cls = Venta(12002, 90001, u1, u2)
        EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(True, False))
        Dim f = cls.Factura
        Assert.True(f.id > 0)
        Assert.Equal(1815D, CDec(BD.Escalar("SELECT SUM(p.importe) FROM pago p WHERE p.factura_id = @p0", f.id)))
        Assert.Equal(2L, CLng(BD.Escalar("SELECT COUNT(*) FROM factura_linea WHERE factura_id = @p0", f.id)))
        Assert.Equal(f.nro_factura, f.getAdicional("nro_factura_remito"))
        ' Each unit leaves the central depot (VENTA) and waits in the reserved one (RESERVADO) for pick-up.
        For Each u In {u1, u2}
            Assert.Equal("VENTA:12001,RESERVADO:12002", BD.Escalar("SELECT GROUP_CONCAT(e.nombre, ':', m.deposito_id ORDER BY m.fechahora, m.id) FROM movimiento m JOIN movimiento_estado e ON e.id = m.movimiento_estado_id WHERE m.factura_id = @p0 AND m.producto_stk_id = @p1", f.id, u.id))
            Assert.True(CBool(BD.Escalar("SELECT vendido FROM producto_stk WHERE id = @p0", u.id)))
        Next
        ' The card account at the debit; VAT and sales at the credit.
        Assert.Equal({1815D, 1815D}, Asiento(f.proceso_id))
        Assert.Equal("12002:1815.00:0.00,12003:0.00:1500.00,12004:0.00:315.00", BD.Escalar("SELECT GROUP_CONCAT(cuenta_id, ':', debe, ':', haber ORDER BY cuenta_id) FROM libro_diario WHERE proceso_id = @p0", f.proceso_id))
        Assert.Equal("RETIRA DE DEPOSITO:12002:LIBRO DE COCINA,RETIRA DE DEPOSITO:12002:NOVELA POLICIAL", BD.Escalar("SELECT GROUP_CONCAT(l.tipo_entrega, ':', l.deposito_id, ':', l.descripcion ORDER BY l.id) FROM orden_entrega o JOIN orden_entrega_linea l ON l.orden_entrega_id = o.id WHERE o.nro_factura = @p0 AND o.entidad_id = 12002", f.nro_factura))
    End Sub

    <Fact>
    Public Sub ImprimirRenumeraLasPendientesYLaElectronicaLlevaElCae()
        Dim cls As New ClsFacturaVta
        cls.CargarFacturasAImprimir(New Date(2026, 10, 1), New Date(2026, 10, 31), New List(Of Integer) From {1}, "VENTA", 1, 12002)
        Assert.Equal({"0099-00000001", "0099-00000002", "0099-00000003"}, cls.lst_Factura.Select(Function(f) f.nro_factura))
        Using frm As New Form, grilla As New DataGridView With {.SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Dock = DockStyle.Fill}
            frm.Controls.Add(grilla)
            frm.Show()
            grilla.DataSource = cls.lst_Factura
            grilla.ClearSelection()
            grilla.Rows(0).Selected = True
            grilla.Rows(1).Selected = True
            Dim lst = cls.ImrimirFacturasActualizarPtoVenta(grilla, ClsDatos.PorId(Of pto_vta)("pto_vta", 12004), False)
            ' An exempt company issues C: numbered in turn at the new point of sale, with their ledger lines.
            Assert.Equal({"C 0003-00000001", "C 0003-00000002"}, lst.OrderBy(Function(f) f.id).Select(Function(f) f.tipo & " " & f.nro_factura))
            Assert.Equal("0003-00000001", BD.Escalar("SELECT GROUP_CONCAT(DISTINCT comprobante) FROM libro_diario WHERE factura_id = 12001"))
            Assert.Equal("0099-00000001", BD.Escalar("SELECT nro_anterior FROM (SELECT SUBSTRING_INDEX(SUBSTRING_INDEX(adicionales, 'nro_anterior=', -1), CHAR(10), 1) AS nro_anterior FROM log WHERE tabla = 'factura' AND clave = 12001) x"))
            ' The electronic point of sale: the number and CAE that the authority gives.
            grilla.ClearSelection()
            grilla.Rows(2).Selected = True
            Dim fe = cls.ImrimirFacturasActualizarPtoVenta(grilla, ClsDatos.PorId(Of pto_vta)("pto_vta", 12003), False).Single
            Dim guardada = ClsDatos.PorId(Of factura)("factura", 12003)
            Assert.Equal(14, guardada.getAdicional("fe_cae").Length)
            Assert.Equal("0005-" & guardada.getAdicional("fe_nro").PadLeft(8, "0"c), guardada.nro_factura)
            Assert.Contains("DocTipo=80;DocNro=27281200025;ImpTotal=1210.00;ImpNeto=1210.00;ImpIVA=0.00", guardada.fe_request)
        End Using
    End Sub

    <Fact>
    Public Sub CuponRepetidoYTareaDeUnaFacturaGuardada()
        Dim cls = Venta(12002, 90003, Unidad(12003, 200))
        EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(False, False))
        Dim otra As New ClsFacturaVta
        Assert.Equal(cls.Factura.id, otra.CuponRepetido(7, 90003).factura_id)
        Assert.Null(otra.CuponRepetido(7, 90004))
        ' The task to check the client's data after the sale: two days, with its bank accounts.
        EnTransaccion(cls, Sub() cls.crearTareaFactura())
        Dim tarea = ClsDatos.Lista(Of tarea)("SELECT * FROM tarea WHERE entidad_id = 12002 AND descripcion LIKE CONCAT('%', @p0, '%')", ClsVariablesSesion.Instancia.getConn, cls.Factura.nro_factura).Single
        Assert.StartsWith("Llamar al cliente FERNANDEZ, LUCIA para constatar datos vinculados a la factura nro " & cls.Factura.nro_factura, tarea.descripcion)
        Assert.Contains("CBU: 3110001811000012002001", tarea.descripcion)
        Assert.Equal(2, (tarea.fecha_hora_fin - tarea.fecha_hora).Days)
        Assert.Equal("INICIADA", tarea.estado)
    End Sub

End Class
