Imports modEntities

''' <summary>
''' Asienta una factura de compra, en la transaccion abierta de la sesion: la factura y sus lineas,
''' y su asiento: el total al debe de la cuenta de compras (parametro CUENTA_COMPRAS) y al haber de
''' la cuenta corriente del proveedor, en cuotas mensuales, con el numero de factura por comprobante.
''' </summary>
Public Class ClsFacturaCompraCantidad
    Inherits ClsMain

    Private _Factura As factura
    Public Property Factura As factura
        Get
            If _Factura Is Nothing Then _Factura = New factura
            Return _Factura
        End Get
        Set(value As factura)
            _Factura = value
        End Set
    End Property

    ''' <summary>
    ''' mostrarMensaje avisa al terminar; proceso_id: el proceso en que se asienta (0, uno nuevo);
    ''' vencimiento: el de la primera cuota (Nothing, la fecha de la factura); esNotaCredito asienta
    ''' del lado contrario; cuotas: en cuantas cuotas mensuales se debe el total.
    ''' </summary>
    Public Sub PersistirFacturaCompra(mostrarMensaje As Boolean, proceso_id As Integer, vencimiento As Date?, esNotaCredito As Boolean, cuotas As Integer)
        Dim prc As New proceso
        If proceso_id = 0 Then
            prc = New proceso("FACTURA COMPRA", Factura.nro_factura, Factura.fecha, "Factura de compra " & Factura.tipo & " " & Factura.nro_factura)
            prc.Insert(getConn, gettrn)
        Else
            prc.FillByproceso(proceso_id, getConn)
        End If
        Factura.proceso_id = prc.id
        Factura.id = ClsDatos.Insertar(Factura, "factura", getConn, gettrn)
        For Each fl In Factura.lst_FacturaLinea
            fl.factura_id = Factura.id
            fl.Insert(getConn, gettrn)
        Next

        Dim total = Factura.v_TotalFactura
        Dim asiento As New List(Of libro_diario) From {
            New libro_diario With {.cuenta_id = CInt(parametro.GetValor("CUENTA_COMPRAS", "8003", "Cuenta al debe de las facturas de compra")), .debe = total}}
        For c = 1 To cuotas
            Dim importe = If(c < cuotas, Math.Round(total / cuotas, 2), total - Math.Round(total / cuotas, 2) * (cuotas - 1))
            asiento.Add(New libro_diario With {.cuenta_id = proveedor.CuentaCtaCte, .haber = importe, .cuota = c, .cuotas = cuotas,
                                               .vencimiento = If(vencimiento, Factura.fecha).AddMonths(c - 1)})
        Next
        For Each l In asiento
            l.proceso_id = prc.id
            l.entidad_id = Factura.entidad_id
            l.comprobante = Factura.nro_factura
            l.factura_id = Factura.id
            l.moneda_id = 1
            l.sucursal_id = Factura.sucursal_id
            l.conciliado = Factura.conciliado
            If esNotaCredito Then
                Dim d = l.debe
                l.debe = l.haber
                l.haber = d
            End If
        Next
        libro_diario.AsientoContable(asiento, getConn, gettrn)
        If mostrarMensaje Then MessageBox.Show(Global.base.My.Resources.EXITO_GUARDAR, "Factura de compra", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
