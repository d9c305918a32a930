Imports modEntities

''' <summary>The rules that posting a sale rests on: totals and VAT, instalments, stock, renumbering and the CAE.</summary>
Public Class ReglasVentasTests

    ''' <summary>
    ''' Runs before every test, since xUnit makes a fresh instance per test.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    <Fact>
    Public Sub TotalesIvaYCuotasEnCuentaCorriente()
        Dim cls As New ClsFacturaVta
        With cls.Factura
            .tipo_factura = "VENTA"
            .tipo = "B"
            .entidad_id = 12003
            .sucursal_id = 1
            .pto_vta_id = 12001
            ' The number is 0002- followed by ReturnLastNro's value padded to eight digits.
            .nro_factura = "0002-" & CStr(.ReturnLastNro(1, "B", False, 12001)).PadLeft(8, "0"c)
            ' 2 x 100 = 200, less 20, is a base of 180, which at 21% gives 37.80; the second
            ' line's base of 100 at 10.5% gives 10.50.
            .lst_FacturaLinea.Add(New factura_linea With {.producto_id = 12003, .cantidad = 2, .precio = 100, .bonificacion = 20, .iva = 21, .descripcion = "CUADERNO"})
            .lst_FacturaLinea.Add(New factura_linea With {.producto_id = 12002, .cantidad = 1, .precio = 100, .iva = 10.5D, .descripcion = "NOVELA POLICIAL"})
            ' (2 x 100 - 20) + 21% and 100 + 10.5%.
            Assert.Equal(328.3D, .v_TotalFactura)
            ' The payment covers the full total, so the whole invoice goes to the current account.
            Dim p As New pago With {.forma_pago_id = 12002, .importe = 328.3D}
            ' 328.30 / 3 is 109.433…, so two instalments are 109.43 and the last takes 328.30 -
            ' 218.86 = 109.44.
            p.PagoCtaCte.cuotas = 3
            p.PagoCtaCte.vencimiento = New Date(2026, 11, 10)
            .lst_Pago.Add(p)
        End With
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(False, False))
        Dim f = cls.Factura
        ' Ordered by alicuota, the 10.5% row comes before the 21% one; each row shows description,
        ' base and tax.
        Assert.Equal("IVA 10,5%:100.00:10.50,IVA 21%:180.00:37.80", BD.Escalar("SELECT GROUP_CONCAT(descripcion, ':', base_imponible, ':', importe ORDER BY alicuota) FROM factura_impuesto WHERE factura_id = @p0", f.id))
        ' Three instalments a month apart, the last one with the cents left over; the entry balances.
        Assert.Equal("1/3:2026-11-10:109.43,2/3:2026-12-10:109.43,3/3:2027-01-10:109.44",
                     BD.Escalar("SELECT GROUP_CONCAT(cuota, '/', cuotas, ':', vencimiento, ':', debe ORDER BY cuota) FROM libro_diario WHERE proceso_id = @p0 AND cuenta_id = 12005 AND comprobante = @p1", f.proceso_id, f.nro_factura))
        ' Both sides of the entry come to the invoice total.
        Assert.Equal({328.3D, 328.3D}, VentasTests.Asiento(f.proceso_id))
        ' The current-account payment is stamped with the same process as the entry that created
        ' its instalments.
        Assert.Equal(f.proceso_id, CInt(BD.Escalar("SELECT c.proceso_id FROM pago p JOIN pago_ctacte c ON c.pago_id = p.id WHERE p.factura_id = @p0", f.id)))
        ' No stock movement row refers to this invoice.
        Assert.Empty(BD.Escalar("SELECT GROUP_CONCAT(id) FROM movimiento WHERE factura_id = @p0", f.id).ToString)
    End Sub

    <Fact>
    Public Sub UnaUnidadQueYaNoEstaEnStockNoSeVendeYNadaQuedaGuardado()
        ' This is a single stock unit: the first sale consumes it, and the second sale is built
        ' from the same unit reloaded by id.
        Dim u = VentasTests.Unidad(12003, 200)
        Dim primera = VentasTests.Venta(12002, 90010, u)
        VentasTests.EnTransaccion(primera, Sub() primera.PersistirFacturaVenta(False, False))
        Dim segunda = VentasTests.Venta(12002, 90011, ClsDatos.PorId(Of producto_stk)("producto_stk", u.id))
        ' ThrowsAny accepts any exception type; only the start of the message is checked.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() VentasTests.EnTransaccion(segunda, Sub() segunda.PersistirFacturaVenta(False, False)))
        Assert.StartsWith("No se encuentra stock del producto", ex.Message)
        ' The caller still holds the invoice's lines.
        Assert.Single(segunda.Factura.lst_FacturaLinea)
        ' Counting conciliado invoices with the second number shows that the failed posting left
        ' no invoice behind.
        Assert.Equal(0L, CLng(BD.Escalar("SELECT COUNT(*) FROM factura WHERE nro_factura = @p0 AND pto_vta_id = 12001 AND tipo = 'B' AND tipo_factura = 'VENTA' AND conciliado = 1", segunda.Factura.nro_factura)))
    End Sub

    <Fact>
    Public Sub LaEntregaPosteriorPideUnDepositoDeReservadosDeLaSucursal()
        Dim cls = VentasTests.Venta(12002, 90012, VentasTests.Unidad(12003, 200))
        ' Branch 1's reserved-goods deposit is pointed at 12001, which posting with the first
        ' argument True rejects.
        BD.Escalar("UPDATE parametro SET valor = '12001' WHERE nombre = 'DEPOSITO RESERVADOS' AND sucursal_id = 1")
        Try
            Dim ex = Assert.ThrowsAny(Of Exception)(Sub() VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(True, False)))
            Assert.StartsWith("No es correcto el parámetro DEPOSITO RESERVADOS de la Sucursal.", ex.Message)
        Finally
            ' Restored in Finally, so later tests see 12002 even if the assertion fails.
            BD.Escalar("UPDATE parametro SET valor = '12002' WHERE nombre = 'DEPOSITO RESERVADOS' AND sucursal_id = 1")
        End Try
    End Sub

    <Fact>
    Public Sub UnaFacturaConCaeNoPasaAlPuntoElectronicoYUnaNotaDeCreditoPideSuTipo()
        ' Stored directly, with an fe_cae entry in adicionales, on point of sale 12002; this is
        ' the condition the move below refuses.
        Dim id = CInt(BD.Escalar("INSERT INTO factura (nro_factura, tipo, tipo_factura, fecha, entidad_id, sucursal_id, pto_vta_id, conciliado, adicionales) " &
                                 "VALUES ('0099-00000090', 'B', 'VENTA', '2026-11-20', 12003, 1, 12002, 1, 'fe_cae=71234567890123'); SELECT LAST_INSERT_ID()"))
        BD.Escalar("INSERT INTO pago (factura_id, forma_pago_id, importe) VALUES (@p0, 1, 100)", id)
        Dim cls As New ClsFacturaVta
        ' Loads that single day's VENTA invoices of branch 1 on point of sale 12002, which include
        ' the one just inserted.
        cls.CargarFacturasAImprimir(New Date(2026, 11, 20), New Date(2026, 11, 20), New List(Of Integer) From {1}, "VENTA", 1, 12002)
        ' The grid is placed on a shown form, so data binding creates its rows before Rows(0) is
        ' selected.
        Using frm As New Form, grilla As New DataGridView With {.SelectionMode = DataGridViewSelectionMode.FullRowSelect}
            frm.Controls.Add(grilla)
            frm.Show()
            grilla.DataSource = cls.lst_Factura
            grilla.Rows(0).Selected = True
            ' Asking to move the selected invoice to point of sale 12003 fails because it already
            ' has a CAE.
            Dim ex = Assert.ThrowsAny(Of Exception)(Sub() cls.ImrimirFacturasActualizarPtoVenta(grilla, ClsDatos.PorId(Of pto_vta)("pto_vta", 12003), False))
            Assert.Contains("ya tienen un CAE asignado", ex.Message)
        End Using
        ' The invoice keeps its old point of sale and number, so the failed move changed nothing.
        Assert.Equal("12002:0099-00000090", BD.Escalar("SELECT CONCAT(pto_vta_id, ':', nro_factura) FROM factura WHERE id = @p0", id))
        ' A credit note C (the company is exempt) asks for its own voucher type, 13.
        Dim nc As New factura With {.tipo = "C", .tipo_factura = "NOTA DE CREDITO", .entidad_id = 12003, .pto_vta_id = 12003, .nro_factura = "0005-00000000", .fecha = New Date(2026, 10, 20)}
        ' A -100 line at 21% gives ImpTotal 121.00 in the request, a positive amount.
        nc.lst_FacturaLinea.Add(New factura_linea With {.cantidad = 1, .precio = -100, .iva = 21, .descripcion = "DEVOLUCION"})
        Dim fiscal As New modFiscal.ClsFiscal
        Assert.True(fiscal.ControlarSiTieneFiscal(nc.Pto_vta.PtoVtaFiscal))
        ' The returned number is 0005- plus the fe_nro stored on the note, padded to eight digits.
        Dim nro = fiscal.FacturaFiscal(nc)
        Assert.Null(fiscal.oFiscalElectronica.Errmensaje)
        Assert.Equal("0005-" & nc.getAdicional("fe_nro").PadLeft(8, "0"c), nro)
        Assert.StartsWith("PtoVta=5;CbteTipo=13;", nc.fe_request)
        Assert.Contains("DocTipo=80;DocNro=20301200030;ImpTotal=121.00", nc.fe_request)
        ' A point of sale with no number at the authority cannot ask.
        Assert.False(fiscal.ControlarSiTieneFiscal("0"))
        ' The failed check leaves its reason in Errmensaje.
        Assert.Equal("El punto de venta no tiene número de punto de venta fiscal.", fiscal.oFiscalElectronica.Errmensaje)
    End Sub

End Class
