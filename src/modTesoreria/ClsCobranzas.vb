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

        ''' <summary>
        ''' In the open transaction, annuls the receipt: a process ANULACION RECIBO that reverses its
        ''' entry (the instalments it paid are owed again), the receipt and its payments marked
        ''' annulled, and a log. An annulled receipt cannot be annulled again.
        ''' </summary>
        Public Sub AnularRecibo()
            If Recibo.anulado Then Throw New Exception("El recibo " & Recibo.nro_recibo & " ya está anulado.")
            Dim p As New proceso("ANULACION RECIBO", Recibo.nro_recibo, FechaHoy, "Anulación del recibo " & Recibo.nro_recibo)
            p.Insert(getConn, gettrn)
            Dim lineas = ClsDatos.PorColumna(Of libro_diario)("libro_diario", "proceso_id", Recibo.proceso_id)
            For Each l In lineas
                Dim debe = l.debe
                l.debe = l.haber
                l.haber = debe
                l.proceso_id = p.id
                ' An instalment's line is dated at its due date, not the receipt's, so the instalment keeps it.
                If l.cuota > 0 Then l.vencimiento = libro_diario.FillListByCuotasCliente(getConn, l.entidad_id, Nothing, False, l.comprobante, Nothing).Find(Function(c) c.cuenta_id = l.cuenta_id AndAlso c.cuota = l.cuota).vencimiento
            Next
            libro_diario.AsientoContable(lineas, getConn, gettrn)
            Recibo.anulado = True
            Recibo.Update(getConn, gettrn)
            ClsDatos.Ejecutar("UPDATE pago SET anulado = 1 WHERE recibo_id = @p0", getConn, gettrn, Recibo.id)
            Dim lg As New log("ANULACION RECIBO", "recibo", Recibo.id, String.Format("Anulación del recibo {0} del {1:d} por {2:N2}.", Recibo.nro_recibo, Recibo.fechahora, Recibo.v_total))
            lg.Insert(getConn, gettrn)
        End Sub

        ''' <summary>
        ''' In the open transaction, deletes the receipt with all it made: its entry and process,
        ''' its payments and lines; and logs it. What it paid is owed again, with no trace but the log.
        ''' </summary>
        Public Sub EliminarRecibo()
            If Recibo.proceso_id > 0 Then
                ClsDatos.Ejecutar("DELETE FROM libro_diario WHERE proceso_id = @p0", getConn, gettrn, Recibo.proceso_id)
                ClsDatos.Borrar("proceso", Recibo.proceso_id, getConn, gettrn)
            End If
            ClsDatos.Ejecutar("DELETE FROM pago WHERE recibo_id = @p0", getConn, gettrn, Recibo.id)
            ClsDatos.Ejecutar("DELETE FROM recibo_linea WHERE recibo_id = @p0", getConn, gettrn, Recibo.id)
            Dim lg As New log("ELIMINAR RECIBO", "recibo", Recibo.id, String.Format("Eliminación del recibo {0} del {1:d} por {2:N2}.", Recibo.nro_recibo, Recibo.fechahora, Recibo.v_total))
            Recibo.Delete(getConn, gettrn)
            lg.Insert(getConn, gettrn)
        End Sub

        ''' <summary>Stores how the receipt was paid (its payments, tied to it), in the open transaction.</summary>
        Public Sub PersistirPagosRecibo()
            For Each pg In Recibo.lst_Pago
                pg.recibo_id = Recibo.id
                pg.Insert(getConn, gettrn)
            Next
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>For the session given (its connection and transaction are the session's).</summary>
        Public Sub New(sesion As ClsVariablesSesion)
        End Sub
    End Class

End Namespace
