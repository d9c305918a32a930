Imports modEntities

''' <summary>
''' The client hub's data: the client's invoices, prefacturas and receipts, and the changes the
''' hub makes to an invoice (its header, its agreement) and to a prefactura (its deletion).
''' </summary>
Public Class ClsGestionCliente
    Inherits ClsMain

    Private _Cliente As cliente
    ''' <summary>The client (an empty one until it is given).</summary>
    Public Property Cliente As cliente
        Get
            If _Cliente Is Nothing Then _Cliente = New cliente
            Return _Cliente
        End Get
        Set(value As cliente)
            _Cliente = value
        End Set
    End Property

    Public Property Factura As factura
    Public Property Recibo As recibo

    ''' <summary>The client's sales documents (invoices and notes) dated between the dates, the latest first.</summary>
    Public Function CargarComprasCliente(desde As Date, hasta As Date) As List(Of factura)
        Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE entidad_id = @p0 AND fecha BETWEEN @p1 AND @p2 ORDER BY fecha DESC, id DESC",
                                          getConn, Cliente.id, desde.Date, hasta.Date)
    End Function

    ''' <summary>
    ''' The client's prefacturas still open; with anuladas, instead, those retired without being
    ''' invoiced.
    ''' </summary>
    Public Function CargarPrefacturas(anuladas As Boolean) As List(Of prefactura)
        Dim sql = If(anuladas, "SELECT * FROM prefactura p WHERE p.entidad_id = @p0 AND p.baja AND p.factura_id = 0 AND NOT EXISTS (SELECT 1 FROM factura f WHERE f.prefactura_id = p.id)",
                               "SELECT * FROM prefactura p WHERE p.entidad_id = @p0 AND NOT p.baja")
        Return ClsDatos.Lista(Of prefactura)(sql & " ORDER BY p.fecha DESC, p.id DESC", getConn, Cliente.id)
    End Function

    ''' <summary>The client's receipts made between the dates, the latest first.</summary>
    Public Function CargarRecibosCliente(desde As Date, hasta As Date) As List(Of recibo)
        Return recibo.FillListByClienteFechas(Cliente.id, desde, hasta)
    End Function

    ''' <summary>Saves the invoice's header (and logs it), in its own transaction.</summary>
    Public Sub ActualizarFactura()
        Dim cls As New modVentas.ClsFacturaVta With {.Factura = Factura}
        cls.ActualizarFactura()
    End Sub

    ''' <summary>
    ''' In the open transaction, deletes the prefactura with what it holds: the movements that
    ''' reserve its units (they are free again), its lines and planned deliveries, its payments
    ''' and their detail, its taxes; and logs it. True once done.
    ''' </summary>
    Public Function EliminarPrefactura(pf As prefactura) As Boolean
        For Each m In pf.lstMovimiento
            m.Delete(getConn, gettrn)
        Next
        For Each l In pf.lst_PrefacturaLinea
            ClsDatos.Ejecutar("DELETE FROM preorden_entrega_linea WHERE prefactura_linea_id = @p0", getConn, gettrn, l.id)
            l.Delete(getConn, gettrn)
        Next
        For Each pg In pf.lst_PrefacturaPago
            pg.PrePagoTarjeta.Delete(getConn, gettrn)
            pg.PreCheque.Delete(getConn, gettrn)
            pg.PrepagoCtacte.Delete(getConn, gettrn)
            pg.Delete(getConn, gettrn)
        Next
        For Each i In pf.lst_PreFacturaImpuesto
            i.Delete(getConn, gettrn)
        Next
        pf.Delete(getConn, gettrn)
        Dim lg As New log("ELIMINAR PREVENTA", "prefactura", pf.id, String.Format("Eliminación de la Preventa Nro {0} del {1:d} de {2}.", pf.v_PrefijoNro, pf.fecha, pf.v_ClienteAyN))
        lg.Insert(getConn, gettrn)
        Return True
    End Function

    ''' <summary>
    ''' In the open transaction, moves the invoice to another agreement: its current-account
    ''' payments take the agreement, and its instalments (what charged them and what paid them)
    ''' go to the agreement's account; and logs it.
    ''' </summary>
    Public Sub ActualizarFacturaFormaPago(fp As forma_pago)
        For Each p In Factura.lst_Pago.Where(Function(x) x.Forma_pago IsNot Nothing AndAlso x.Forma_pago.tipo = "CTA CTE" AndAlso x.forma_pago_id <> fp.id).ToList
            Dim anterior = p.Forma_pago
            ClsDatos.Ejecutar("UPDATE libro_diario SET cuenta_id = @p0, forma_pago_id = @p1 WHERE entidad_id = @p2 AND comprobante = @p3 AND cuota > 0 AND cuenta_id = @p4",
                              getConn, gettrn, fp.cuenta_id, fp.id, Factura.entidad_id, Factura.nro_factura, anterior.cuenta_id)
            p.forma_pago_id = fp.id
            ClsDatos.Actualizar(p, "pago", getConn, gettrn)
            Dim l As New log("MODIFICACION CONVENIO", "factura", Factura.id, String.Format("Factura {0}: convenio {1} cambiado por {2}.", Factura.nro_factura, anterior.nombre, fp.nombre))
            l.Insert(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' Moves each of the client's invoices with instalments owed to the agreement that its bank
    ''' account corresponds to: the client's current-account payment method whose extra
    ''' codigo_banco is the bank of its (first) account's CBU; in its own transaction.
    ''' </summary>
    Public Sub ModificarConveniosPorLote()
        Dim cuenta = Cliente.lstEntidadCuenta.FirstOrDefault
        If cuenta Is Nothing Then Throw New Exception("El cliente no tiene una cuenta bancaria.")
        Dim fp = ClsEnumerados.Instancia.lstFormasPagoSesion.Find(Function(f) f.aplicable = "CLIENTE" AndAlso f.tipo = "CTA CTE" AndAlso f.hasAdicional("codigo_banco", cuenta.v_cbuBanco))
        If fp Is Nothing Then Throw New Exception("No hay un convenio para el banco " & cuenta.v_cbuBanco & " de la cuenta del cliente.")
        IniciarTrn()
        Try
            For Each f In CargarComprasCliente(Date.MinValue.AddYears(1900), Date.MaxValue.Date).Where(Function(x) Not x.anulado AndAlso x.v_DeudaTotal > 0)
                Factura = f
                ActualizarFacturaFormaPago(fp)
            Next
            gettrn.Commit()
        Catch
            gettrn.Rollback()
            Throw
        End Try
    End Sub

End Class
