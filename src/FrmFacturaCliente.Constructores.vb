' Builds the customer invoice that the form edits, held in Cls.Factura, from one of several
' starting points: a pre-invoice, a bare customer, an order, an existing invoice turned into a
' credit note, or an existing invoice opened only to edit its payments. Every constructor calls
' InitializeComponent before touching controls or Cls. The pre-invoice and credit-note paths do
' the most work, copying and reshaping lines and payments. The order path hands the work to
' Cls.CargarFactura. The payments-only path sets soloPagos, locks the invoice data group boxes and
' reroutes the Save button.
Imports System.Xml.Serialization
Imports Telerik.WinControls.UI
Imports modEntities
Imports modFunciones
Imports modStock

Partial Public Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared invoice model that every constructor fills. The rest of the form reads the invoice
    ''' from Cls.Factura.
    ''' </summary>
    Protected Cls As New ClsFacturaVta
    Private bgsPagos As New BindingSource
    Private ClsCob As New modTesoreria.ClsCobranzas
    Private ClienteMayorista As Boolean = False
    Private Redondeo As Boolean = False
    ''' <summary>
    ''' Set to True only by the payments-only constructor.
    ''' </summary>
    Private soloPagos As Boolean = False
    Friend WithEvents DlgVerAgrupacion As New modStock.DlgProductoStkDetalle(True, 0, False)
    Protected cerrarPantalla As Boolean = False
    Dim filtrarPermisoDeposito As Boolean = False
    Dim permisoDeposito As ClsEnumerados.PermisoDeposito = ClsEnumerados.PermisoDeposito.PorFormula

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Copies header data, lines and payments from a pre-invoice into a new invoice with EstadoFila
    ''' "N".
    ''' </summary>
    Public Sub New(prefactura As modEntities.prefactura, conciliado As Boolean)
        InitializeComponent()
        ' The original-deposit column is made visible only here and in the payments-only
        ' constructor.
        dgvLineas.Columns(colDepositoOriginal.Index).Visible = True
        With Cls.Factura
            .EstadoFila = "N"c
            .tipo_factura = "VENTA"
            .Cliente = prefactura.Cliente
            .Entidad = prefactura.Cliente.Entidad
            ' The entity id is read through the entidad view of the customer object, not from a
            ' separate lookup.
            .entidad_id = DirectCast(prefactura.Cliente, modEntities.entidad).id
            .Prefactura = prefactura
            .prefactura_id = prefactura.id
            .Usuario = prefactura.Usuario
            .usuario_id = prefactura.usuario_id
            .Comunicacion_linea = prefactura.Comunicacion_linea
            .comunicacion_linea_id = prefactura.comunicacion_linea_id
            .conciliado = conciliado
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .ticket_proforma = prefactura.ticket_proforma
            .adicionales = prefactura.adicionales
            .observacion = prefactura.observaciones

            For Each prelinea As prefactura_linea In prefactura.lst_PrefacturaLinea
                Dim linea As New factura_linea
                linea.vNPPrefacturaLinea = prelinea
                ' Lines whose stock product fails isStock(0) are recorded in
                ' lst_ProductosQueNoSeCargaron, but the line itself is still built and may still
                ' be added.
                If prelinea.producto_stk_id > 0 AndAlso Not prelinea.Producto_stk.isStock(0) Then
                    Cls.lst_ProductosQueNoSeCargaron.Add(prelinea.Producto_stk.Producto)
                End If
                linea.producto_id = prelinea.producto_id
                linea.Producto = prelinea.Producto
                linea.producto_stk_id = prelinea.producto_stk_id
                linea.Producto_stk = prelinea.Producto_stk
                ' The parameter is read again on each line. Its default "0" counts as
                ' unconfigured, and the exception then aborts construction of the form.
                Dim depositoReservados As String = parametro.GetValor("DEPOSITO RESERVADOS", "0", "Identificador del depósito donde se colocan los productos de stock reservados por una prefactura.", ClsVariablesSesion.Instancia.Sucursal.id, ClsEnumerados.Acceso.Administrador, "VENTA")
                If CDbl(depositoReservados) = 0 Then
                    Throw New Exception("No está configurado el parámetro 'DEPOSITO RESERVADOS' para esta sucursal.")
                End If
                ' v_deposito_id gets the reserved-stock deposit, while deposito_id keeps the
                ' deposit the pre-invoice line held.
                linea.v_deposito_id = CInt(depositoReservados)
                linea.deposito_id = prelinea.deposito_id
                linea.Deposito = prelinea.Deposito
                linea.servicio_id = prelinea.servicio_id
                linea.promocion_linea_id = prelinea.promocion_linea_id
                ' For lines tied to an order, the ledger entry is loaded and the remaining balance
                ' of its installment is checked. Only the first balance row is looked at, and
                ' First() throws if the list comes back empty.
                If prelinea.orden_id > 0 Then
                    Dim libro As New libro_diario
                    libro.FillBylibro_diario(prelinea.orden_id, ClsVariablesSesion.Instancia.getConn)
                    Dim saldos As New List(Of libro_diario)
                    saldos = libro_diario.FillSaldoCuotaByComprobanteCuota(libro.entidad_id, libro.comprobante, libro.cuenta_id, libro.cuota)
                    If saldos IsNot Nothing AndAlso saldos.First().v_Importe > 0 Then
                        linea.libro_diario_tmp = libro
                    Else
                        ' With no positive balance, the order, service and stock references are
                        ' cleared. The line then survives the check below only if producto_id is
                        ' still set.
                        linea.orden_id = 0
                        linea.servicio_id = 0
                        linea.producto_stk_id = 0
                    End If
                End If
                linea.precio = prelinea.precio
                linea.moneda_id = 1
                linea.cantidad = prelinea.cantidad
                linea.descripcion = prelinea.descripcion
                linea.bonificacion = prelinea.bonificacion
                linea.cod_bar = prelinea.cod_bar
                ' For conciliated invoices, stock products get IVA recalculated from the product's
                ' calculation list and other lines copy the pre-invoice IVA. Non-conciliated
                ' invoices get 0.
                If conciliado Then
                    If prelinea.producto_stk_id > 0 Then
                        linea.iva = prelinea.Producto_stk.Producto.ObtenerIVA(prelinea.Producto_stk.Producto.lstProductoCalculo, True, 0, Date.MinValue, 0, 0)
                    Else
                        linea.iva = prelinea.iva
                    End If
                Else
                    linea.iva = 0
                End If
                linea.prefactura_linea_id = prelinea.id
                ' Lines that reference no product, stock item, service or order are dropped, so a
                ' pre-invoice line with only a description is never copied.
                If linea.producto_stk_id > 0 Or linea.servicio_id > 0 Or linea.orden_id > 0 Or linea.producto_id > 0 Then
                    .lst_FacturaLinea.Add(linea)
                End If
            Next

            ' Each pre-invoice payment becomes a new pago linked to this invoice. Card, cheque and
            ' current-account details are copied only when the matching pre-record has an id above
            ' 0.
            For Each prePago As prefactura_pago In prefactura.lst_PrefacturaPago
                Dim nuevoPago As New pago
                nuevoPago.importe = prePago.importe
                nuevoPago.forma_pago_id = prePago.forma_pago_id
                nuevoPago.Factura = Cls.Factura
                .lst_Pago.Add(nuevoPago)
                If prePago.PrePagoTarjeta.id > 0 Then
                    With nuevoPago.PagoTarjeta
                        .cuotas = prePago.PrePagoTarjeta.cuotas
                        .cupon = prePago.PrePagoTarjeta.cupon
                        .lote = prePago.PrePagoTarjeta.lote
                        .fecha = prePago.PrePagoTarjeta.fecha
                        .vencimiento = prePago.PrePagoTarjeta.vencimiento
                        .controlado = prePago.PrePagoTarjeta.controlado
                        .porcentaje_comercio = prePago.PrePagoTarjeta.porcentaje_comercio
                        .porcentaje_banco = prePago.PrePagoTarjeta.porcentaje_banco
                        .porcentaje_tarjeta = prePago.PrePagoTarjeta.porcentaje_tarjeta
                        .tope_cliente = prePago.PrePagoTarjeta.tope_cliente
                        .lote_id = prePago.PrePagoTarjeta.lote_id
                        .tarjeta_cobro_id = prePago.PrePagoTarjeta.tarjeta_cobro_id
                        .tarjeta_banco_id = prePago.PrePagoTarjeta.tarjeta_banco_id
                        .tarjeta_promocion_id = prePago.PrePagoTarjeta.tarjeta_promocion_id
                    End With
                End If
                If prePago.PreCheque.id > 0 Then
                    With nuevoPago.ChequeMovimiento.Cheque
                        .importe = prePago.PreCheque.importe
                        .banco = prePago.PreCheque.banco
                        .fecha_emision = prePago.PreCheque.fecha_emision
                        .nro_cheque = prePago.PreCheque.nro_cheque
                        .pertenece = prePago.PreCheque.pertenece
                        .vencimiento = prePago.PreCheque.vencimiento
                    End With
                End If
                If prePago.PrepagoCtacte.id > 0 Then
                    With nuevoPago.PagoCtaCte
                        .cuotas = prePago.PrepagoCtacte.cuotas
                        .interes = prePago.PrepagoCtacte.interes
                        .vencimiento = prePago.PrepagoCtacte.vencimiento
                        ' pago_id receives the pre-invoice payment's id, since the new pago has
                        ' not been saved yet.
                        .pago_id = prePago.id
                    End With
                End If
            Next
        End With
        ' The location button is shown only when the USUARIO_SIUT parameter holds a non-empty
        ' value.
        btnUbicacion.Visible = parametro.GetValor("USUARIO_SIUT", "", "Nombre de usuario del Siut") <> ""
    End Sub

    ''' <summary>
    ''' Starts a blank type "B" invoice for the given customer, with no lines or payments. The com
    ''' argument is not used here.
    ''' </summary>
    Public Sub New(Cli As cliente, conciliado As Boolean, Optional com As comunicacion = Nothing)
        InitializeComponent()
        With Cls.Factura
            .EstadoFila = "N"c
            .tipo_factura = "VENTA"
            .Cliente = Cli
            .Entidad = Cli.Entidad
            .entidad_id = DirectCast(Cli, modEntities.entidad).id
            .conciliado = conciliado
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .tipo = "B"
        End With
    End Sub

    ''' <summary>
    ''' Loading from an order is left entirely to Cls.CargarFactura.
    ''' </summary>
    Public Sub New(ord As orden, conciliado As Boolean)
        InitializeComponent()
        Cls.Orden = ord
        Cls.CargarFactura(conciliado)
    End Sub

    ''' <summary>
    ''' Turns an existing invoice into a credit note. It keeps only the returnable quantity of each
    ''' line, with price, bonus, financed amount and interest negated and scaled to that quantity.
    ''' </summary>
    Public Sub New(fac As modEntities.factura, conciliado As Boolean?)
        InitializeComponent()
        Cls.Factura = fac
        ' A clone is taken before the fields below are changed.
        Cls.FacturaDeNota = fac.Clone()
        With Cls.Factura
            .id = fac.id
            .EstadoFila = "U"c
            .tipo_factura = "NOTA DE CREDITO"
            ' The original invoice number is written into the communication line's observations.
            .Comunicacion_linea.observaciones = .nro_factura
            .adicionales = ""
            .fe_request = ""
            .fe_response = ""
            ' The lines are copied to a separate list so that lst_FacturaLinea can be cleared and
            ' refilled while the copy is walked.
            Dim lineas As New List(Of factura_linea)
            lineas.AddRange(.lst_FacturaLinea)
            ' The Boolean returned here decides below whether lines with a later delivery are
            ' kept.
            Dim conEntrega As Boolean = PreguntarLineasConEntrega(lineas)
            .lst_FacturaLinea.Clear()
            For Each linea As factura_linea In lineas
                If Cls.LineaDisponibleParaDevolucion(linea, False, False, True) Then
                    ' A line with later delivery is skipped when conEntrega is False, no delivery
                    ' line has an empty active-pickup list, and nothing is pending delivery. For
                    ' example, delivery lines with pending amounts 0 and 0 give a sum of 0, so the
                    ' line is skipped.
                    If linea.vTieneEntregaPosterior AndAlso Not conEntrega Then
                        If Not linea.lst_OrdenEntregaLinea.Exists(Function(x) x.lstOrdenEntregaRetiroLineaActivas IsNot Nothing AndAlso x.lstOrdenEntregaRetiroLineaActivas.Count = 0) Then
                            If linea.lst_OrdenEntregaLinea.Sum(Function(x) x.v_CantidadPendienteEntrega) <= 0 Then
                                Continue For
                            End If
                        End If
                    End If
                    Dim cantidad As Integer = CInt(linea.v_CantidadRemanente)
                    ' The returnable quantity is the remaining quantity minus what non-voided
                    ' delivery notes already cover. For example, a remaining 5 with 2 already on
                    ' delivery notes gives 3.
                    cantidad = CInt(cantidad - linea.lst_Remito_Linea.FindAll(Function(x) Not x.vEstaAnulada).Sum(Function(x) x.cantidad))
                    If cantidad <> 0 Then
                        linea.Factura = Cls.Factura
                        Dim bonificacionLinea, financiado As Decimal
                        linea.precio *= -1
                        ' The bonus is prorated by returned units over the original quantity. For
                        ' example, a bonus of 30 on 10 units with 3 returned gives 9, stored as
                        ' -9.
                        bonificacionLinea = linea.bonificacion / linea.cantidad * cantidad
                        linea.bonificacion = bonificacionLinea * -1
                        ' The promotion percentage is cleared, but the bonus amount is kept in
                        ' prorated form.
                        linea.setAdicional(factura_linea.vNombreAdicPorcPromocion, 0D)
                        financiado = linea.vAdicImporteFinanciado / linea.cantidad * cantidad
                        linea.setAdicional(factura_linea.vNombreAdicImporteFinanciado, financiado * -1)
                        ' When the parameter is "1" (its default), interest is prorated and
                        ' negated like the bonus. Otherwise both the interest and its percentage
                        ' are zeroed.
                        If "1" = parametro.GetValor("NC DEVUELVE INTERESES CTA CTE", "1", "", ClsEnumerados.Acceso.Administrador, "CONTABLE,VENTA") Then
                            Dim interesLinea As Decimal = linea.interes / linea.cantidad * cantidad
                            linea.interes = interesLinea * -1
                        Else
                            linea.interes = 0
                            linea.setAdicional(factura_linea.vNombreAdicPorcInteres, 0D)
                        End If
                        ' The quantity is overwritten only after every proration above, because
                        ' each one divides by the original linea.cantidad.
                        linea.cantidad = cantidad
                        .lst_FacturaLinea.Add(linea)
                    End If
                End If
            Next
            ' If conciliado is Nothing, the invoice keeps the conciliated flag it already had.
            If conciliado.HasValue Then
                .conciliado = conciliado.Value
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens an existing invoice for payment editing only. Invoice data, product entry and lines
    ''' are disabled.
    ''' </summary>
    Public Sub New(factura As modEntities.factura)
        InitializeComponent()
        soloPagos = True
        Cls.Factura = factura
        gbxDatosFactura.Enabled = False
        gbxProdPed.Enabled = False
        gbxLineas.Enabled = False
        ' The normal save handler is swapped out, so Save runs btnGuardarSoloPagos_Click instead
        ' of tsbGuardar_Click.
        RemoveHandler btnGuardar.Click, AddressOf tsbGuardar_Click
        AddHandler btnGuardar.Click, AddressOf btnGuardarSoloPagos_Click
        dgvLineas.Columns(colDepositoOriginal.Index).Visible = True
    End Sub

End Class
