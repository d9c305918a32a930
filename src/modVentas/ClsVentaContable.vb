Imports modEntities

Namespace Global.modVentas

    ''' <summary>
    ''' The ledger entry of a sales document, in the document's process: its payments at the debit
    ''' (each on its payment method's account; a current-account payment in instalments, one
    ''' line each with its due date), and the sale at the credit: the services' own accounts, the
    ''' VAT (parameter CUENTA IVA DEBITO FISCAL) and the rest on sales (CUENTA VENTAS). A negative
    ''' amount (a credit note) goes on the other side, so the entry always balances.
    ''' </summary>
    Public Class ClsVentaContable

        ''' <summary>Posts the lines of the document in that currency (the credit side with currency 1).</summary>
        Public Shared Sub VentaContable(f As factura, mon As moneda, sesion As ClsVariablesSesion)
            Dim lineas As New List(Of libro_diario)
            Dim nueva = Function(cuenta_id As Integer, importe As Decimal) As libro_diario
                            Dim l As New libro_diario With {.proceso_id = f.proceso_id, .entidad_id = f.entidad_id, .cuenta_id = cuenta_id, .comprobante = f.nro_factura,
                                                            .vencimiento = If(f.fecha = Date.MinValue, ClsMain.FechaHoy, f.fecha), .moneda_id = mon.id,
                                                            .sucursal_id = If(f.sucursal_id > 0, f.sucursal_id, sesion.Sucursal.id), .conciliado = f.conciliado, .factura_id = f.id}
                            If importe >= 0 Then l.debe = importe Else l.haber = -importe
                            lineas.Add(l)
                            Return l
                        End Function
            Dim cuentaCaja = CInt(parametro.GetValor("CUENTA CAJA", "11110001", "Cuenta de las ventas cobradas con una forma de pago sin cuenta propia", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE"))
            For Each p In f.lst_Pago.Where(Function(x) Not x.anulado AndAlso (If(x.Forma_pago Is Nothing, 1, x.Forma_pago.Moneda.id) = mon.id))
                Dim cuenta = If(p.Forma_pago Is Nothing OrElse p.Forma_pago.cuenta_id = 0, cuentaCaja, p.Forma_pago.cuenta_id)
                If p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.tipo.ToUpper = "CTA CTE" AndAlso p.PagoCtaCte IsNot Nothing Then
                    Dim n = Math.Max(1, p.PagoCtaCte.cuotas)
                    Dim venc = If(p.PagoCtaCte.vencimiento = Date.MinValue, ClsMain.FechaHoy.AddMonths(1), p.PagoCtaCte.vencimiento)
                    Dim cuota = Math.Round(p.ImportePesos / n, 2)
                    For i = 1 To n
                        Dim l = nueva(cuenta, If(i = n, p.ImportePesos - cuota * (n - 1), cuota))
                        l.cuota = i
                        l.cuotas = n
                        l.vencimiento = venc.AddMonths(i - 1)
                        l.forma_pago_id = p.forma_pago_id
                    Next
                Else
                    nueva(cuenta, p.ImportePesos).forma_pago_id = p.forma_pago_id
                End If
            Next
            If mon.id = 1 Then
                If Not f.lst_FacturaImpuesto.Exists(Function(x) x.id > 0) Then ClsFacturaVta.RecalcularImpuestos(f, True)
                Dim total = f.lst_Pago.Where(Function(x) Not x.anulado).Sum(Function(x) x.ImportePesos)
                Dim iva = f.lst_FacturaImpuesto.Sum(Function(x) x.importe)
                Dim servicios = (From l In f.lst_FacturaLinea Where l.EstadoFila <> "D" AndAlso l.servicio_id > 0 AndAlso l.Servicio.cuenta_id > 0
                                 Group l By l.Servicio.cuenta_id Into Group Select cuenta_id, importe = Group.Sum(Function(x) x.v_Subtotal)).ToList
                For Each s In servicios
                    nueva(s.cuenta_id, -s.importe)
                Next
                If iva <> 0 Then nueva(CInt(parametro.GetValor("CUENTA IVA DEBITO FISCAL", "21410001", "Cuenta del IVA de las ventas", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE")), -iva)
                Dim ventas = total - iva - servicios.Sum(Function(x) x.importe)
                If ventas <> 0 Then nueva(CInt(parametro.GetValor("CUENTA VENTAS", "41110001", "Cuenta de las ventas", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE")), -ventas)
            End If
            libro_diario.AsientoContable(lineas.Where(Function(l) l.debe <> 0 OrElse l.haber <> 0).ToList, sesion.getConn, sesion.getTrn)
        End Sub


        ''' <summary>
        ''' The client's payments with the credit-note payment method (parameter FORMA PAGO NOTA DE
        ''' CREDITO), on documents not annulled: with debe, the credit used to pay (positive);
        ''' without it, the credit its notes gave it (negative).
        ''' </summary>
        Public Shared Function getSaldosAFavorCliente(sesion As ClsVariablesSesion, cli As cliente, debe As Boolean) As List(Of pago)
            Dim fp = CInt(Val(parametro.GetValor("FORMA PAGO NOTA DE CREDITO", "0", "Forma de pago con que se usan las notas de crédito de anticipos", ClsEnumerados.Acceso.RESTRINGIDO, "VENTA")))
            Return ClsDatos.Lista(Of pago)("SELECT p.* FROM pago p JOIN factura f ON f.id = p.factura_id WHERE f.entidad_id = @p0 AND p.forma_pago_id = @p1 AND NOT f.anulado AND NOT p.anulado" &
                                           " AND IF(@p2, p.importe > 0, p.importe < 0) ORDER BY p.id", sesion.getConn, cli.id, fp, debe)
        End Function
    End Class

End Namespace
