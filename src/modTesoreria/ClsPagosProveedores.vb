Imports modEntities

''' <summary>
''' Los pagos a un proveedor: sus cuotas a pagar en la cuenta corriente y la orden de pago que
''' cancela las elegidas, en la transaccion abierta de la sesion.
''' </summary>
Public Class ClsPagosProveedores
    Inherits ClsMain

    Private _OrdenPago As orden_pago
    Public Property OrdenPago As orden_pago
        Get
            If _OrdenPago Is Nothing Then _OrdenPago = New orden_pago
            Return _OrdenPago
        End Get
        Set(value As orden_pago)
            _OrdenPago = value
        End Set
    End Property

    ''' <summary>Las cuotas adeudadas al proveedor: en haber, lo que falta pagar de cada una.</summary>
    Public Property lstLibroDiario As New List(Of libro_diario)

    ''' <summary>Lo que paga la orden: en haber, el importe de cada cuota o anticipo.</summary>
    Public Property lstLibroDiarioSeleccionados As New List(Of libro_diario)

    ''' <summary>Carga las cuotas de la cuenta corriente del proveedor con saldo, que vencen hasta la fecha.</summary>
    Public Sub FillCuentasApagar(proveedor As proveedor, hasta As Date)
        lstLibroDiario = ClsDatos.Lista(Of libro_diario)(
            "SELECT entidad_id, cuenta_id, comprobante, cuota, MAX(cuotas) AS cuotas, MIN(vencimiento) AS vencimiento, SUM(haber - debe) AS haber," &
            " MAX(moneda_id) AS moneda_id, MAX(conciliado) AS conciliado, MAX(factura_id) AS factura_id FROM libro_diario" &
            " WHERE entidad_id = @p0 AND cuenta_id = @p1 GROUP BY entidad_id, cuenta_id, comprobante, cuota" &
            " HAVING SUM(haber - debe) > 0 AND MIN(vencimiento) <= @p2 ORDER BY MIN(vencimiento), comprobante, cuota",
            getConn, proveedor.entidad_id, modEntities.proveedor.CuentaCtaCte, hasta)
    End Sub

    ''' <summary>
    ''' Guarda la orden (su importe es lo elegido) y su asiento: cada cuota o anticipo elegido al
    ''' debe de su cuenta, el total al haber de la cuenta de ordenes a liquidar. mostrarMensaje
    ''' avisa al terminar.
    ''' </summary>
    Public Sub PresistirOrdenPago(mostrarMensaje As Boolean)
        Dim prc As New proceso("ORDEN DE PAGO", OrdenPago.nro_orden, FechaHoy, "Orden de pago a " & OrdenPago.Proveedor.v_ProveedorAyN)
        prc.Insert(getConn, gettrn)
        OrdenPago.importe = lstLibroDiarioSeleccionados.Sum(Function(l) l.haber)
        OrdenPago.proceso_id = prc.id
        OrdenPago.Insert(getConn, gettrn)
        Dim asiento = lstLibroDiarioSeleccionados.Select(Function(l) New libro_diario With {
            .cuenta_id = l.cuenta_id, .debe = l.haber, .comprobante = l.comprobante, .cuota = l.cuota, .cuotas = l.cuotas, .factura_id = l.factura_id,
            .vencimiento = l.vencimiento, .moneda_id = l.moneda_id, .conciliado = l.conciliado}).ToList
        asiento.Add(New libro_diario With {.cuenta_id = orden_pago.CuentaALiquidar, .haber = OrdenPago.importe, .comprobante = OrdenPago.nro_orden,
                                           .vencimiento = FechaHoy, .moneda_id = 1, .conciliado = True})
        For Each l In asiento
            l.proceso_id = prc.id
            l.entidad_id = OrdenPago.Proveedor.entidad_id
            l.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
        Next
        libro_diario.AsientoContable(asiento, getConn, gettrn)
        If mostrarMensaje Then MessageBox.Show(Global.base.My.Resources.EXITO_GUARDAR, "Orden de pago", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
