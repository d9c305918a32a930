Imports modEntities

Namespace Global.modTesoreria

    ''' <summary>Collections: a receipt of a client's instalments, and its posting.</summary>
    Public Class ClsCobranzas
        Inherits ClsMain

        Public Property Cliente As cliente
        Public Property Factura As factura

        Private _Recibo As recibo
        Public Property Recibo As recibo
            Get
                If _Recibo Is Nothing Then _Recibo = New recibo
                Return _Recibo
            End Get
            Set(value As recibo)
                _Recibo = value
            End Set
        End Property

        Private _lst_LibroDiario As List(Of libro_diario)
        ''' <summary>The client's instalments with a balance (a credit note's, negative), as CargarCuotas read them.</summary>
        Public Property lst_LibroDiario As List(Of libro_diario)
            Get
                If _lst_LibroDiario Is Nothing Then _lst_LibroDiario = New List(Of libro_diario)
                Return _lst_LibroDiario
            End Get
            Set(value As List(Of libro_diario))
                _lst_LibroDiario = value
            End Set
        End Property

        ''' <summary>Reads the client's instalments with a balance, of the branches given (all where none are), conciliated or not.</summary>
        Public Sub CargarCuotas(sucVta As List(Of sucursal), conciliado As Boolean)
            lst_LibroDiario = libro_diario.FillListByCuotasCliente(getConn, Cliente.id, Nothing, False, "", sucVta).
                FindAll(Function(l) l.saldo <> 0 AndAlso l.conciliado = conciliado)
        End Sub

        ''' <summary>Adds the instalment's balance to the receipt.</summary>
        Public Sub AgregarCuotaARecibo(ld As libro_diario)
            Recibo.lst_ReciboLinea.Add(New recibo_linea With {.entidad_id = ld.entidad_id, .cuenta_id = ld.cuenta_id, .comprobante = ld.comprobante, .cuota = ld.cuota, .importe = ld.v_Importe})
        End Sub

        ''' <summary>
        ''' In the session's transaction: the process COBRANZA, the receipt and its lines, and the
        ''' entry that pays each instalment (on its account, voucher and instalment, at the
        ''' credit) against the cash account (parameter CUENTA CAJA) for what the lines add up to.
        ''' </summary>
        Public Sub PersistirCobranza(conliado As Boolean)
            Dim p As New proceso("COBRANZA", Recibo.nro_recibo, FechaHoy, Recibo.observaciones)
            p.Insert(getConn, gettrn)
            Recibo.proceso_id = p.id
            Recibo.conciliado = conliado
            If Recibo.fechahora = Date.MinValue Then Recibo.fechahora = FechaHora
            Recibo.Insert(getConn, gettrn)
            Dim lineas As New List(Of libro_diario)
            For Each rl In Recibo.lst_ReciboLinea
                rl.recibo_id = Recibo.id
                rl.Insert(getConn, gettrn)
                Dim l As New libro_diario With {.proceso_id = p.id, .entidad_id = rl.entidad_id, .cuenta_id = rl.cuenta_id, .comprobante = rl.comprobante, .cuota = rl.cuota,
                                                .vencimiento = FechaHoy, .moneda_id = 1, .sucursal_id = Recibo.sucursal_id, .conciliado = conliado}
                If rl.importe >= 0 Then l.haber = rl.importe Else l.debe = -rl.importe
                lineas.Add(l)
            Next
            Dim total = Recibo.lst_ReciboLinea.Sum(Function(x) x.importe)
            If total <> 0 Then
                Dim caja As New libro_diario With {.proceso_id = p.id, .entidad_id = Recibo.cliente_id, .comprobante = Recibo.nro_recibo, .vencimiento = FechaHoy, .moneda_id = 1,
                                                   .sucursal_id = Recibo.sucursal_id, .conciliado = conliado,
                                                   .cuenta_id = CInt(parametro.GetValor("CUENTA CAJA", "11110001", "Cuenta de las ventas cobradas con una forma de pago sin cuenta propia", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE"))}
                If total >= 0 Then caja.debe = total Else caja.haber = -total
                lineas.Add(caja)
            End If
            libro_diario.AsientoContable(lineas, getConn, gettrn)
        End Sub


        ' Issue 13: la refinanciación de cuotas en la factura.
        Private _lst_LibroDiarioBlack As List(Of libro_diario)
        ''' <summary>Las cuotas ya puestas en la factura, que no se vuelven a ofrecer.</summary>
        Public Property lst_LibroDiarioBlack As List(Of libro_diario)
            Get
                If _lst_LibroDiarioBlack Is Nothing Then _lst_LibroDiarioBlack = New List(Of libro_diario)
                Return _lst_LibroDiarioBlack
            End Get
            Set(value As List(Of libro_diario))
                _lst_LibroDiarioBlack = value
            End Set
        End Property

        ''' <summary>
        ''' Suma a la factura una línea del servicio de refinanciación (parámetro SERVICIO
        ''' REFINANCIACION) por el saldo de cada cuota, con la cuota guardada en la línea; las
        ''' cuotas pasan a la lista de las que no se ofrecen. La línea en edición queda como está.
        ''' </summary>
        Public Sub AgregarCuotasAFactura(cuotas As List(Of libro_diario), lineaActual As factura_linea)
            Dim serv As New servicio
            serv.FillByservicio(CInt(Val(parametro.GetValor("SERVICIO REFINANCIACION", "0", "Servicio con que se refinancian las cuotas de un cliente en una factura"))), getConn)
            For Each c In cuotas
                Factura.lst_FacturaLinea.Add(New factura_linea With {.Factura = Factura, .EstadoFila = "N", .Servicio = serv, .servicio_id = serv.id,
                                                                     .descripcion = serv.descripcion & " " & c.comprobante & " cuota " & c.cuota_cuotas, .precio = c.v_Importe,
                                                                     .cantidad = 1, .moneda_id = 1, .iva = If(Factura.conciliado, serv.iva, 0D), .libro_diario_tmp = c})
                lst_LibroDiarioBlack.Add(c)
            Next
        End Sub
    End Class

End Namespace
