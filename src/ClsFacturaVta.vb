' Builds sales invoices, their prefacturas and credit notes and writes them with their stock
' movements, payments, delivery orders, receipts and log entries. Factura and Prefactura are
' inherited shared state: CargarFactura or CargarPrefacturaEnFactura fill Factura in memory,
' ActualizarGrilla projects it for a grid, and PersistirPrefactura, PersistirFacturaVenta or
' PersistirNotaCredito write it through getConn/gettrn. The persistence methods neither open nor
' commit the transaction, so the caller must have one open and roll it back when they throw.
' ImrimirFacturasActualizarPtoVenta is the exception: it opens and commits one transaction per
' invoice itself.
Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones

Public Class ClsFacturaVta
    Inherits modVentas.ClsFacturaVta

    ''' <summary>
    ''' Shared by crearComunicionPreFactura and both task builders: the tasks take their
    ''' comunicacion_linea_id from this instance's Comunicacion_linea, which PersistirComunicacion
    ''' fills when a prefactura communication is created here.
    ''' </summary>
    Private ClsCom As New modComunicacion.ClsComunicacion(ClsVariablesSesion.Instancia)
    ''' <summary>
    ''' Backing field for Orden; the getter creates an empty orden on first read, so CargarFactura
    ''' can dereference Orden without a null check.
    ''' </summary>
    Private _orden As orden
    ''' <summary>
    ''' Read only by MensajeStockDeposito to build its message; nothing in this class adds to it.
    ''' </summary>
    Private _lst_ProductosQueNoSeCargaron As New List(Of producto)
    ''' <summary>
    ''' Read only by MensajeProductosNoEnStock; nothing in this class adds to it.
    ''' </summary>
    Private _lst_ProductosStkQueNoSeCargaron As New List(Of producto_stk)
    ''' <summary>
    ''' Filled by CargarFacturasAImprimir; assigning Nothing there makes the next read start from a
    ''' new empty list.
    ''' </summary>
    Private _lst_Factura As New List(Of factura)

    ''' <summary>
    ''' Every getter in this group creates its value lazily, so assigning Nothing resets it: the
    ''' next read returns a new empty object instead of Nothing.
    ''' </summary>
    Public Property Orden() As orden
        Get
            If _orden Is Nothing Then
                _orden = New orden
            End If
            Return _orden
        End Get
        Set(ByVal value As orden)
            _orden = value
        End Set
    End Property

    Public Property lst_ProductosQueNoSeCargaron() As List(Of producto)
        Get
            If _lst_ProductosQueNoSeCargaron Is Nothing Then
                _lst_ProductosQueNoSeCargaron = New List(Of producto)
            End If
            Return _lst_ProductosQueNoSeCargaron
        End Get
        Set(ByVal value As List(Of producto))
            _lst_ProductosQueNoSeCargaron = value
        End Set
    End Property

    Public Property lst_ProductosStkQueNoSeCargaron() As List(Of producto_stk)
        Get
            If _lst_ProductosStkQueNoSeCargaron Is Nothing Then
                _lst_ProductosStkQueNoSeCargaron = New List(Of producto_stk)
            End If
            Return _lst_ProductosStkQueNoSeCargaron
        End Get
        Set(ByVal value As List(Of producto_stk))
            _lst_ProductosStkQueNoSeCargaron = value
        End Set
    End Property

    Public Property lst_Factura() As List(Of factura)
        Get
            If _lst_Factura Is Nothing Then
                _lst_Factura = New List(Of factura)
            End If
            Return _lst_Factura
        End Get
        Set(ByVal value As List(Of factura))
            _lst_Factura = value
        End Set
    End Property

    ''' <summary>
    ''' Turns the repair order in Orden into a sale: the header comes from the order's client and
    ''' the session branch, and the communication is reused from the order's first line.
    ''' Orden.lst_OrdenLinea must not be empty, or First throws before any line is added.
    ''' </summary>
    Public Sub CargarFactura(ByVal concil As Boolean)
        With Factura
            .EstadoFila = "N"
            .tipo_factura = "VENTA"
            .Entidad = Orden.Cliente.Entidad
            .entidad_id = Orden.Cliente.Entidad.id
            .conciliado = concil
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            ' The invoice reuses the communication object of the order's first line instead of
            ' creating a new one; the order number is stored in the communication line's
            ' observations.
            .Comunicacion_linea.Comunicacion = Orden.lst_OrdenLinea.First.Comunicacion_Linea.Comunicacion
            .Comunicacion_linea.Comunicacion.id = .Comunicacion_linea.Comunicacion.id
            .Comunicacion_linea.Comunicacion.EstadoFila = "U"
            .Comunicacion_linea.observaciones = Orden.nro_orden
        End With
        ' An order with id 0 has never been saved, so the invoice keeps its header but gets no
        ' line and no payment.
        If Orden.id > 0 Then
            Dim fd As New factura_linea
            ' Currency id 1 is fixed for the line; PersistirFacturaVenta always includes currency
            ' 1 when it posts accounting.
            fd.moneda_id = 1
            fd.cantidad = 1
            ' A single line stands for the whole repair, e.g. "COMPOSTURA NRO: 123 PARA " followed
            ' by v_Productos, at quantity 1 and the order's total price.
            fd.descripcion = "COMPOSTURA NRO: " & Orden.nro_orden & " PARA " & Orden.v_Productos
            fd.precio = Orden.v_precioTotal
            fd.orden_id = Orden.id
            fd.bonificacion = 0
            Factura.lst_FacturaLinea.Add(fd)
            ' When the order already has a receipt, one current-account payment is added for the
            ' receipt's total, in one instalment due today. This amount comes from the receipt,
            ' not from the line price.
            If Orden.recibo_id > 0 Then
                Dim pg As New pago
                ' The form of payment is matched exactly on tipo "CTA CTE"; if none exists, Find
                ' returns Nothing and reading .id throws NullReferenceException.
                pg.forma_pago_id = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.tipo = "CTA CTE").id
                pg.importe = Orden.Recibo.v_total
                pg.PagoCtaCte.cuotas = 1
                pg.PagoCtaCte.vencimiento = FechaHoy
                Factura.lst_Pago.Add(pg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds a summary of the invoice lines to the grid. Lines marked "D" are left out. The rest
    ''' are grouped by effective product, order, service, description, price, discount and
    ''' promotion, and optionally by deposit. Each row sums quantity, discount and subtotal; other
    ''' columns come from the first line of the group.
    ''' </summary>
    Public Sub ActualizarGrilla(ByVal dgv As DataGridView, Optional ByVal agruparPorDeposito As Boolean = True)
        If Factura.lst_FacturaLinea.Count > 0 Then
            ' Example: three lines of the same product at price 100 in one deposit give one row
            ' with cant 3 and v_Subtotal equal to the three subtotals added. With
            ' agruparPorDeposito False every line gets the same deposit key, so deposits do not
            ' split rows. lstFacturaLinea keeps the group's lines, and vProductoStkIDs lists their
            ' stock ids, e.g. "12, 15".
            dgv.DataSource = (From l As factura_linea In Factura.lst_FacturaLinea Where l.EstadoFila <> "D"
                              Group By producto_id = If(l.Producto_stk.producto_id > 0, l.Producto_stk.producto_id, l.producto_id), l.orden_id, l.servicio_id, l.descripcion, l.precio, l.bonificacion, l.promocion_linea_id, l.Promocion_linea.descuento,
                                    depositoAgrupa = If(agruparPorDeposito, l.deposito_id, agruparPorDeposito)
                              Into Group
                              Select cant = Group.Sum(Function(x) x.cantidad), descripcion = Group.First.descripcion, precio = Group.First.precio, bonificacion = Group.Sum(Function(x) x.bonificacion),
                                      v_Subtotal = Group.Sum(Function(x) x.v_Subtotal), suntuario = Group.First.suntuario, vImporteIva = Group.First.vImporteIva,
                                    producto_id = Group.First.producto_id, producto_stk_id = Group.First.producto_stk_id,
                                    orden_id = Group.First.orden_id, servicio_id = Group.First.servicio_id, promocion_linea_id = Group.First.promocion_linea_id,
                                      cod_bar = Group.First.cod_bar, v_CodigoBarra = Group.First.v_CodigoBarra, v_LibroDiario = Group.First.v_LibroDiario, Producto = Group.First.Producto,
                                      deposito = Group.First.v_v_Deposito.nombre, depositoOriginal = Group.First.v_depositoFacuraLinea,
                                    v_EsCombo = Group.First.v_EsCombo, id = Group.First.id, Servicio = Group.First.Servicio, v_deposito_id = Group.First.Producto_stk.v_deposito_id,
                                    lstFacturaLinea = Group.ToList,
                                    lstProductoStk = Group.ToList.FindAll(Function(x) x.producto_stk_id > 0).Select(Function(x) x.Producto_stk).ToList,
                                    vProductoStkIDs = String.Join(", ", Group.ToList.FindAll(Function(x) x.producto_stk_id > 0).Select(Function(x) x.producto_stk_id))).ToList

        Else
            ' With no lines the grid is unbound rather than bound to an empty list.
            dgv.DataSource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Copies an existing prefactura into Factura: header, lines with their pre-delivery lines, and
    ''' payments with their card, cheque or current-account detail. Lines tied to an order are
    ''' copied only while that order's ledger instalment still has a positive balance. Nothing is
    ''' written to the database except the ledger reads.
    ''' </summary>
    Public Sub CargarPrefacturaEnFactura()
        With Factura
            .tipo_factura = "VENTA"
            .Cliente = Prefactura.Cliente
            .Entidad = Prefactura.Cliente.Entidad
            .entidad_id = Prefactura.Cliente.id
            .Usuario = Prefactura.Usuario
            .usuario_id = Prefactura.usuario_id
            .Sucursal = ClsVariablesSesion.Instancia.Sucursal
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .observacion = Prefactura.observaciones

            For Each pl As prefactura_linea In Prefactura.lst_PrefacturaLinea
                Dim fl As New factura_linea

                ' Keeps a reference to the source prefactura line; FacturaConMovimiento copies
                ' this reference onto its line clones by hand.
                fl.vNPPrefacturaLinea = pl
                ' Effective product: the stock unit's product when it has one, otherwise the
                ' line's own product_id. ActualizarGrilla groups by the same rule.
                fl.producto_id = If(pl.Producto_stk.producto_id > 0, pl.Producto_stk.producto_id, pl.producto_id)
                fl.promocion_linea_id = pl.promocion_linea_id
                fl.precio = pl.precio
                fl.cantidad = pl.cantidad
                fl.descripcion = pl.descripcion
                fl.bonificacion = pl.bonificacion
                fl.cod_bar = pl.cod_bar
                fl.moneda_id = 1
                fl.iva = pl.iva
                fl.producto_stk_id = pl.producto_stk_id
                ' The deposit is copied only when the prefactura line has one (id > 0); otherwise
                ' the invoice line keeps its default.
                If pl.deposito_id > 0 Then
                    fl.Deposito = pl.Deposito
                    fl.v_deposito_id = pl.deposito_id
                End If
                fl.servicio_id = pl.servicio_id
                fl.orden_id = pl.orden_id

                fl.v_orden_entrega_linea_id = pl.orden_entrega_linea_id
                ' Each pre-delivery line becomes a delivery line on the invoice line. When the
                ' prefactura line references an existing delivery line, every delivery line built
                ' from it gets that same id.
                For Each poel As preorden_entrega_linea In pl.lst_PreOrdenEntregaLinea
                    Dim oel As New orden_entrega_linea
                    With oel
                        If pl.orden_entrega_linea_id > 0 Then
                            .id = pl.orden_entrega_linea_id
                        End If
                        .cantidad = poel.cantidad
                        .cod_bar = poel.cod_bar
                        .deposito_id = poel.deposito_id
                        .Deposito = poel.Deposito
                        .descripcion = poel.descripcion
                        .producto_id = poel.producto_id
                        .Producto = poel.Producto
                        .tipo_entrega = poel.tipo_entrega
                    End With
                    fl.lst_OrdenEntregaLinea.Add(oel)
                Next

                ' Order lines look up the ledger entry of the order and then the balances of that
                ' entry's instalment. Example: an instalment already fully paid returns a first
                ' balance of 0, so the line is dropped with no message. A kept line stores the
                ' entry in libro_diario_tmp, which PersistirPrefactura and the refinancing branch
                ' of PersistirFacturaVenta read later.
                If fl.orden_id > 0 Then
                    Dim lb As New libro_diario
                    lb.FillBylibro_diario(fl.orden_id, ClsVariablesSesion.Instancia.getConn)
                    Dim lstLb As New List(Of libro_diario)
                    lstLb = libro_diario.FillSaldoCuotaByComprobanteCuota(lb.entidad_id, lb.comprobante, lb.cuenta_id, lb.cuota)
                    If lstLb IsNot Nothing AndAlso lstLb.Count <> 0 AndAlso lstLb.First.v_Importe > 0 Then
                        fl.libro_diario_tmp = lb
                        .lst_FacturaLinea.Add(fl)
                    End If
                Else
                    .lst_FacturaLinea.Add(fl)
                End If
            Next
            ' Payments are copied one by one; each card, cheque or current-account detail is
            ' copied only when its pre-record has an id above 0.
            For Each pp As prefactura_pago In Prefactura.lst_PrefacturaPago
                Dim p As New pago
                p.importe = pp.importe
                p.forma_pago_id = pp.forma_pago_id
                .lst_Pago.Add(p)
                If pp.PrePagoTarjeta.id > 0 Then
                    With p.PagoTarjeta
                        .cuotas = pp.PrePagoTarjeta.cuotas
                        .cupon = pp.PrePagoTarjeta.cupon
                        .fecha = pp.PrePagoTarjeta.fecha
                        .lote = pp.PrePagoTarjeta.lote
                        .tarjeta_cobro_id = pp.PrePagoTarjeta.tarjeta_cobro_id
                    End With
                End If
                If pp.PreCheque.id > 0 Then
                    With p.Cheque
                        .importe = pp.PreCheque.importe
                        .banco = pp.PreCheque.banco
                        .fecha_emision = pp.PreCheque.fecha_emision
                        .nro_cheque = pp.PreCheque.nro_cheque
                        .pertenece = pp.PreCheque.pertenece
                        .vencimiento = pp.PreCheque.vencimiento
                    End With
                End If
                If pp.PrepagoCtacte.id > 0 Then
                    With p.PagoCtaCte
                        .cuotas = pp.PrepagoCtacte.cuotas
                        .interes = pp.PrepagoCtacte.interes
                        .vencimiento = pp.PrepagoCtacte.vencimiento
                        .pago_id = pp.id
                    End With
                End If
            Next
            ' When a delivery order already exists in the database, one more current-account
            ' payment is added for the full invoice total, on top of any copied payments. It uses
            ' the company's one-instalment financing plan and falls due a month from today.
            If .v_TieneOEntregaEnBD Then
                Dim pg As New pago
                pg.importe = .v_TotalFactura
                ' The current-account form is found here by a name containing "cta cte", not by
                ' tipo as in CargarFactura; if no form matches, reading .id throws.
                pg.forma_pago_id = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.nombre.ToLower.Contains("cta cte")).id
                .lst_Pago.Add(pg)

                Dim pf As planes_financiacion
                ' If the company has no one-instalment plan, pf stays Nothing and reading pf.cuota
                ' throws.
                pf = ClsEnumerados.Instancia.lst_PlanesFinanciacion.Find(Function(x) x.empresa_id = ClsVariablesSesion.Instancia.Empresa.id And x.cuota = 1)
                With pg.PagoCtaCte
                    .cuotas = pf.cuota
                    .interes = pf.interes
                    ' AddMonths keeps the day of the month, or moves it to the last day of the
                    ' next month when that month is shorter.
                    .vencimiento = FechaHoy.AddMonths(1)
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' With facturar True, the prefactura is closed and its communication line notes the invoice
    ''' number; the invoice moves its units out of stock. Otherwise its stored child rows are
    ''' deleted and reinserted by the line, reservation and payment copy below.
    ''' </summary>
    Public Sub PersistirPrefactura(ByVal facturar As Boolean)
        ' Filled only when an already saved prefactura is edited. It holds the stored version so
        ' LoguearPrefactura can compare it at the end; for new prefacturas its id stays 0 and
        ' nothing is logged.
        Dim prefOrig As New prefactura
        If facturar Then ' 2016-09-28
            ' Stamos dando de baja la preventa.
            Factura.Prefactura.baja = True
            ' actualizo la comunicacion_linea con el dato del inicio de la preventa vencida
            Dim obs As String = Factura.Prefactura.Comunicacion_linea.observaciones
            ' Appends a line naming both numbers to the existing observations, so
            ' Factura.nro_factura must already hold its final number when this runs.
            Factura.Prefactura.Comunicacion_linea.observaciones = obs & vbNewLine & "Facturación de la Prefactura Nro.: " & Factura.Prefactura.nro_prefactura & " con la Factura Nro.: " & Factura.nro_factura
            Factura.Prefactura.Comunicacion_linea.fechahora = FechaHora
            Factura.Prefactura.Update(getConn, gettrn)
            Factura.Prefactura.Comunicacion_linea.Update(getConn, gettrn)
        Else
            ' The stored version is read before any deletes so the log can still see the old
            ' lines. Then movements, lines, payments (card, cheque and current-account detail
            ' before the payment itself) and taxes are deleted; they are rewritten below from
            ' Factura.
            If Prefactura.id > 0 Then
                prefOrig.FillByprefactura(Prefactura.id, getConn)
                For Each mv As movimiento In Prefactura.lstMovimiento
                    mv.Delete(getConn, gettrn)
                Next
                For Each iv As prefactura_linea In Prefactura.lst_PrefacturaLinea
                    iv.Delete(getConn, gettrn)
                Next
                For Each pg As prefactura_pago In Prefactura.lst_PrefacturaPago
                    pg.PrePagoTarjeta.Delete(getConn, gettrn)
                    pg.PreCheque.Delete(getConn, gettrn)
                    pg.PrepagoCtacte.Delete(getConn, gettrn)
                    pg.Delete(getConn, gettrn)
                Next
                For Each im As prefactura_impuesto In Prefactura.lst_PreFacturaImpuesto
                    im.Delete(getConn, gettrn)
                Next
            Else
                ' A new prefactura records the session user and time as its registrar.
                Prefactura.usuario_registra_id = ClsVariablesSesion.Instancia.Usuario.id
                Prefactura.Usuario_registra = ClsVariablesSesion.Instancia.Usuario
                Prefactura.vFechahoraAdic = ClsVariablesSesion.Instancia.FechaHora
            End If
            ' After this call Prefactura.id is set; every line, movement and payment inserted
            ' below uses it as prefactura_id.
            Prefactura.InsertUpdate(getConn, gettrn)

            ' Client branches not yet saved (id 0) are inserted with the entity's id and locality.
            ' The id of the first branch is stored as the adicional cliente_sucursal_id.
            For Each cs As cliente_sucursal In Factura.Cliente.lst_Cliente_sucursal
                If cs.id = 0 Then
                    cs.cliente_id = Prefactura.Entidad.id
                    cs.localidad_id = Prefactura.Entidad.localidad_id
                    cs.Insert(getConn, gettrn)
                End If
            Next
            If Prefactura.Cliente.lst_Cliente_sucursal.Count > 0 Then _
                Prefactura.setAdicional("cliente_sucursal_id", Prefactura.Cliente.lst_Cliente_sucursal.First.id)
        End If
        ' When invoicing, the prefactura is only closed; its lines, reservations and payments are
        ' not rewritten.
        If facturar Then Return
        For Each fl As factura_linea In Factura.lst_FacturaLinea
            Dim pl As New prefactura_linea
            With pl
                .cantidad = fl.cantidad
                .descripcion = fl.descripcion
                .bonificacion = fl.bonificacion
                .iva = fl.iva
                .suntuario = fl.suntuario
                .precio = fl.precio
                .cod_bar = fl.cod_bar

                .prefactura_id = Prefactura.id
                .producto_stk_id = fl.producto_stk_id
                .servicio_id = fl.servicio_id
                .deposito_id = fl.v_deposito_id
                .producto_id = fl.producto_id
                ' orden_id receives the id of the ledger entry kept in libro_diario_tmp, not
                ' fl.orden_id.
                If fl.libro_diario_tmp IsNot Nothing Then
                    .orden_id = fl.libro_diario_tmp.id
                End If
                .promocion_linea_id = fl.promocion_linea_id
                ' When the line is linked to a ledger entry, its cod_bar is replaced by the
                ' entry's comprobante.
                If fl.v_LibroDiario.id > 0 Then
                    .cod_bar = fl.v_LibroDiario.comprobante
                End If
                .Insert(getConn, gettrn)

                ' The inserted line is also added to the in-memory list that LoguearPrefactura
                ' later compares with prefOrig.
                Prefactura.lst_PrefacturaLinea.Add(pl)
                ' REGISTRO MOVIMIENTOS DE PREFACTURAS
                If fl.producto_stk_id > 0 Then
                    ' Each stock unit is reserved with two movements: an egress "PREFACTURA
                    ' EGRESO" from the unit's last deposit and an ingress "PREFACTURA INGRESO"
                    ' into the reserved deposit. The second is a clone of the first, so both share
                    ' FechaHora; IncrementarSegundos is then called on the ingress only.
                    If fl.Producto_stk.isStock(fl.v_v_Deposito) Then
                        fl.Producto_stk.lst_Movimiento = Nothing
                        Dim d As Integer
                        d = fl.Producto_stk.vUltimoDeposito.id
                        Dim mv As New movimiento
                        With mv
                            .fechahora = FechaHora
                            .movimiento_estado_id = movimiento_estado.getIdEstado("PREFACTURA EGRESO", "EGRESO")
                            .producto_stk_id = fl.producto_stk_id
                            .deposito_id = d
                            .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                            .prefactura_id = Prefactura.id
                            .Insert(getConn, gettrn)
                        End With
                        ' The reserved deposit comes from the branch parameter "DEPOSITO
                        ' RESERVADOS", default "0". A value of 0 throws after the egress is
                        ' already inserted, so the caller's rollback must undo it. A non-numeric
                        ' value makes CDbl throw.
                        Dim depRes As String = parametro.GetValor("DEPOSITO RESERVADOS", "0", "Identificador del depósito donde se colocan los productos de stock reservados por una prefactura.", ClsVariablesSesion.Instancia.Sucursal.id)
                        If CDbl(depRes) = 0 Then
                            Throw New Exception("No está configurado el parámetro 'DEPOSITO RESERVADOS' para esta sucursal.")
                        End If
                        Dim mv2 As movimiento = mv.Clone
                        mv2.movimiento_estado_id = modEntities.movimiento_estado.getIdEstado("PREFACTURA INGRESO", "INGRESO")
                        mv2.deposito_id = depRes
                        mv2.Insert(getConn, gettrn)
                        mv2.IncrementarSegundos(getConn, gettrn)
                    Else
                        ' A unit that is no longer in stock in its deposit aborts the whole save,
                        ' even if earlier lines were already inserted in the transaction.
                        Throw New Exception("No se encuentra stock del producto " & fl.Producto_stk.vCodDesc & " ID: " & fl.producto_stk_id & ", es posible tambien que se haya movido del deposito el producto seleccionado.")
                    End If
                End If
            End With
        Next
        ' Every payment gets a prefactura_pago row. The detail row is chosen by the lower-cased
        ' form tipo: one containing "tarjeta" gets a card row, then "cheque", then "cta cte"; the
        ' first match wins and any other form gets no detail.
        For Each pg As pago In Factura.lst_Pago
            Dim pp As New prefactura_pago
            pp.importe = pg.importe
            pp.anulado = pg.anulado
            pp.prefactura_id = Prefactura.id
            pp.forma_pago_id = pg.forma_pago_id
            pp.Insert(getConn, gettrn)
            If pg.Forma_pago.tipo.ToLower.Contains("tarjeta") Then
                Dim pt As New prepago_tarjeta
                pt.cupon = pg.PagoTarjeta.cupon
                pt.lote = pg.PagoTarjeta.lote
                pt.cuotas = pg.PagoTarjeta.cuotas
                pt.conciliado = pg.PagoTarjeta.conciliado
                pt.fecha = pg.PagoTarjeta.fecha
                pt.vencimiento = pg.PagoTarjeta.vencimiento
                pt.controlado = pg.PagoTarjeta.controlado
                pt.porcentaje_comercio = pg.PagoTarjeta.porcentaje_comercio
                pt.porcentaje_banco = pg.PagoTarjeta.porcentaje_banco
                pt.porcentaje_tarjeta = pg.PagoTarjeta.porcentaje_tarjeta
                pt.tope_cliente = pg.PagoTarjeta.tope_cliente
                pt.pago_id = pp.id

                pt.lote_id = pg.PagoTarjeta.lote_id
                pt.tarjeta_cobro_id = pg.PagoTarjeta.tarjeta_cobro_id
                pt.tarjeta_banco_id = pg.PagoTarjeta.tarjeta_banco_id
                pt.tarjeta_promocion_id = pg.PagoTarjeta.tarjeta_promocion_id
                pt.Insert(getConn, gettrn)
            ElseIf pg.Forma_pago.tipo.ToLower.Contains("cheque") Then
                Dim pc As New precheque
                pc.banco = pg.ChequeMovimiento.Cheque.banco
                pc.fecha_emision = pg.ChequeMovimiento.Cheque.fecha_emision
                pc.importe = pg.ChequeMovimiento.Cheque.importe
                pc.nro_cheque = pg.ChequeMovimiento.Cheque.nro_cheque
                pc.pago_prov_id = pg.ChequeMovimiento.pago_prov_id
                pc.pertenece = pg.ChequeMovimiento.Cheque.pertenece
                pc.vencimiento = pg.ChequeMovimiento.Cheque.vencimiento
                pc.pago_id = pp.id
                pc.Insert(getConn, gettrn)
            ElseIf pg.Forma_pago.tipo.ToLower.Contains("cta cte") Then
                Dim pc As New prepago_ctacte
                pc.cuotas = pg.PagoCtaCte.cuotas
                pc.interes = pg.PagoCtaCte.interes
                pc.vencimiento = pg.PagoCtaCte.vencimiento
                pc.pago_id = pp.id
                pc.Insert(getConn, gettrn)
            End If
        Next
        ' Only an edit of a saved prefactura is logged; new ones have prefOrig.id 0.
        If prefOrig.id > 0 Then
            LoguearPrefactura(Prefactura, prefOrig)
        End If
    End Sub

    ''' <summary>
    ''' Writes one "MODIFICACION PREVENTA" log entry. Its text grows by one "Label: old-&gt;new."
    ''' entry for each changed header field, then lists added, changed and removed lines and the
    ''' payment-detail change. Example: a line going from quantity 1 to 2 adds the old and new
    ''' quantity, description and subtotal, formatted as currency in the current culture.
    ''' </summary>
    Public Sub LoguearPrefactura(ByVal Prefactura As prefactura, ByVal prefOrig As prefactura)
        Dim log As New log("MODIFICACION PREVENTA", "prefactura", String.Format("{0} modifica la Preventa Nro {1} del {2}.", ClsVariablesSesion.Instancia.Usuario.ApeyNom, Prefactura.v_PrefijoNro, Prefactura.fecha))
        log.setAdicional("id", Prefactura.id)
        If Prefactura.entidad_id <> prefOrig.entidad_id Then
            log.log += String.Format("Cliente: {0}->{1}.{2}", prefOrig.v_ClienteAyN, Prefactura.v_ClienteAyN, vbNewLine)
        End If
        If Prefactura.fecha <> prefOrig.fecha Then
            log.log += String.Format("Fecha: {0}->{1}.{2}", prefOrig.fecha.ToString("d"), Prefactura.fecha.ToString("d"), vbNewLine)
        End If
        If Prefactura.v_PrefijoNro <> prefOrig.v_PrefijoNro Then
            log.log += String.Format("Nro: {0}->{1}.{2}", prefOrig.v_PrefijoNro, Prefactura.v_PrefijoNro, vbNewLine)
        End If
        If Prefactura.tipo_factura <> prefOrig.tipo_factura Then
            log.log += String.Format("Tipo: {0}->{1}.{2}", prefOrig.tipo_factura, Prefactura.tipo_factura, vbNewLine)
        End If
        ' Legajo and observations are compared after Trim, so changes that only add or remove
        ' surrounding spaces are not logged. A Nothing value on either side throws
        ' NullReferenceException.
        If Prefactura.ticket_proforma.Trim <> prefOrig.ticket_proforma.Trim Then
            log.log += String.Format("Legajo: {0}->{1}.{2}", prefOrig.ticket_proforma, Prefactura.ticket_proforma, vbNewLine)
        End If
        If Prefactura.usuario_id <> prefOrig.usuario_id Then
            log.log += String.Format("Vendedor: {0}->{1}{2}.", prefOrig.v_Usuario, Prefactura.v_Usuario, vbNewLine)

        End If

        If Prefactura.observaciones.Trim <> prefOrig.observaciones.Trim Then
            log.log += String.Format("Observaciones: {0}->{1}.{2}", prefOrig.observaciones, Prefactura.observaciones, vbNewLine)
        End If

        ' A line counts as added while its id is 0.
        Dim nuevas As List(Of prefactura_linea) = Prefactura.lst_PrefacturaLinea.FindAll(Function(x) x.id = 0).ToList
        If nuevas.Count > 0 Then
            log.log += "Líneas Agregadas:"
            For Each item As prefactura_linea In nuevas
                log.log += String.Format("{0} {1} Subtotal: {2}.{3}", item.cantidad, item.descripcion, String.Format("{0:c}", item.v_Subtotal), vbNewLine)
            Next
        End If
        ' A line counts as changed when its id exists in the stored version and its quantity,
        ' description or subtotal differs; the old values come from the stored line with the same
        ' id.
        Dim modif As List(Of prefactura_linea) = Prefactura.lst_PrefacturaLinea.FindAll(Function(x) x.id > 0 AndAlso prefOrig.lst_PrefacturaLinea.Exists(Function(y) y.id = x.id AndAlso (y.cantidad <> x.cantidad OrElse y.descripcion <> x.descripcion OrElse y.v_Subtotal <> x.v_Subtotal))).ToList
        If modif.Count > 0 Then
            log.log += "Líneas Modificadas:"
            For Each newItem As prefactura_linea In modif
                Dim oldItem As prefactura_linea = prefOrig.lst_PrefacturaLinea.Find(Function(x) x.id = newItem.id)
                log.log += String.Format("{0} {1} Subtotal: {2}->{3} {4} Subtotal: {5}.{6}", oldItem.cantidad, oldItem.descripcion, String.Format("{0:c}", oldItem.v_Subtotal), newItem.cantidad, newItem.descripcion, String.Format("{0:c}", newItem.v_Subtotal), vbNewLine)
            Next
        End If
        ' A stored line counts as removed when no current line has its id.
        Dim elim As List(Of prefactura_linea) = prefOrig.lst_PrefacturaLinea.FindAll(Function(x) Not Prefactura.lst_PrefacturaLinea.Exists(Function(y) y.id = x.id)).ToList
        If elim.Count > 0 Then
            log.log += "Líneas Eliminadas:"
            For Each item As prefactura_linea In elim
                log.log += String.Format("{0} {1} Subtotal: {2}.{3}", item.cantidad, item.descripcion, String.Format("{0:c}", item.v_Subtotal), vbNewLine)
            Next
        End If

        ' A change in the payment detail is written under the label "Cliente:".
        If Prefactura.vDetallePagos <> prefOrig.vDetallePagos Then
            log.log += String.Format("Cliente: {0}->{1}.{2}", prefOrig.vDetallePagos, Prefactura.vDetallePagos, vbNewLine)
        End If

        log.Insert(getConn, gettrn)
    End Sub

    ''' <summary>
    ''' Rebuilds the payments after the total changes. Current-account payments with interest are
    ''' kept; all others are replaced by one payment for the rest of the total, in the form of the
    ''' first existing payment, with one instalment, no interest and due today. Example: total 1000
    ''' and interest payments of 300 leave a new payment of 700.
    ''' </summary>
    Public Sub ActualizarPagos()
        Dim lst_PagosIntereses As New List(Of pago)
        'Conservar los pagos en CC por interés
        lst_PagosIntereses = Factura.lst_Pago.Where(Function(pa) pa.PagoCtaCte.interes > 0).ToList
        ' Read before Clear so the new payment keeps the first form. An empty payment list makes
        ' First throw.
        Dim fp_id As Integer = Factura.lst_Pago.First.forma_pago_id
        Factura.lst_Pago.Clear()
        Factura.lst_Pago.AddRange(lst_PagosIntereses)
        Dim totalPagosIntereses As Decimal = lst_PagosIntereses.Sum(Function(pag) pag.ImportePesos)

        ' No payment is added when the interest payments already equal the total. A negative
        ' remainder still produces a payment, with a negative amount.
        If Factura.v_TotalFactura - totalPagosIntereses <> 0 Then
            Dim pg As New pago
            pg.forma_pago_id = fp_id
            pg.importe = Factura.v_TotalFactura - totalPagosIntereses
            With pg.PagoCtaCte
                .cuotas = 1
                .interes = 0
                .vencimiento = FechaHoy
            End With
            Factura.lst_Pago.Add(pg)
        End If
    End Sub

    ''' <summary>
    ''' Groups the products that could not be loaded by id and counts them, one line per product,
    ''' e.g. "(2) " followed by its vCodDesc.
    ''' </summary>
    Public Function MensajeStockDeposito() As String
        Dim msg As String = "No hay stock en el deposito seleccionado de los siguientes productos:" & vbNewLine
        For Each i In (From pr As producto In lst_ProductosQueNoSeCargaron Group By id = pr.id Into Group
                       Select cantidad = Group.Count, First = Group.First).ToList
            msg &= "(" + CStr(i.cantidad) + ") " + i.First.vCodDesc + vbNewLine
        Next
        Return msg & vbNewLine & "Pudo haber ocurrido un movimiento entre depositos o una venta mientras se realizaba el proceso actual."
    End Function

    ''' <summary>
    ''' Groups the stock units no longer in stock by product and lists their ids, e.g. "(2) "
    ''' followed by the code and description and " IDs: 5, 9".
    ''' </summary>
    Public Function MensajeProductosNoEnStock() As String
        Dim msg As String = "Los siguientes productos ya no se encuentran en stock: " & vbNewLine
        For Each i In (From s As producto_stk In lst_ProductosStkQueNoSeCargaron Group By s.producto_id Into Group
                       Select cantidad = Group.Count, First = Group.First, lstPS = Group.ToList).ToList
            msg &= "(" + CStr(i.cantidad) + ") " + i.First.vCodDesc + " IDs: " + String.Join(", ", i.lstPS.Select(Function(x) x.id)) + vbNewLine
        Next
        Return msg & vbNewLine & "Pudo haber ocurrido un movimiento entre depositos o una venta mientras se realizaba el proceso actual."
    End Function

    ''' <summary>
    ''' Saves the invoice in Factura. Refinancing lines are settled first: one credit note per
    ''' refinanced voucher, a receipt applying those notes to the old instalments, and one merged
    ''' line per voucher on the invoice. Then FacturaConMovimiento writes the invoice, its lines,
    ''' stock movements and payments, new client branches are saved, accounting is posted once per
    ''' currency, and a delivery order is created when asked.
    ''' </summary>
    Public Sub PersistirFacturaVenta(Optional haceOrdenEntrega As Boolean = False, Optional facturaSinStock As Boolean = False)
        Try
            If Factura.lst_FacturaLinea.Exists(Function(x) x.Servicio.tipo = "REFINANCIACION") Then
                Dim lst_FactConCta As New List(Of factura)
                Dim lst_fileNotaCredito As New List(Of factura)
                ' Refinancing lines are grouped by the comprobante of their ledger entry, so
                ' several lines against the same old invoice give one credit note whose amount is
                ' the sum of their prices. Refinancing lines without a ledger entry are left out
                ' of the grouping.
                For Each i In From fl As factura_linea In Factura.lst_FacturaLinea Where fl.Servicio.tipo = "REFINANCIACION" AndAlso fl.libro_diario_tmp IsNot Nothing
                                                  Group By comprobante = fl.libro_diario_tmp.comprobante Into Group
                                                  Select NroFactura = comprobante, entidad_id = Group.First.libro_diario_tmp.entidad_id,
                                                        servicio_id = Group.First.servicio_id, descripcion = Group.First.descripcion, totalRefinanciado = Group.Sum(Function(x) x.precio),
                                                        libro_diario_tmp = Group.First.libro_diario_tmp
                    Dim cv As New ClsFacturaVta
                    Dim NC As factura
                    ' The credit note starts as a copy of the current invoice with its own point
                    ' of sale and the next number for its type. It is saved through a separate
                    ' ClsFacturaVta, so PersistirNotaCredito replaces that instance's Factura and
                    ' not this one.
                    NC = Factura.Clone
                    NC.tipo_factura = "NOTA DE CREDITO" 'CRÉDITO por ser un comprobante del VENDEDOR al cliente que sirve para reducir una deuda.
                    NC.pto_vta_id = Factura.pto_vta_id
                    NC.Pto_vta = Factura.Pto_vta
                    NC.nro_factura = CerosAIzq(NC.Pto_vta.nro, 4, "0") & "-" & CerosAIzq(NC.ReturnLastNro(ClsVariablesSesion.Instancia.Sucursal.id, NC.tipo, NC.conciliado, NC.pto_vta_id), 8, "0")
                    Dim fact As New factura
                    ' The old invoice is found by its number and entity; if it is not found, First
                    ' throws.
                    fact = factura.FillListByParameters(ClsVariablesSesion.Instancia.getConn,
                                                     i.NroFactura, Nothing, Nothing, i.entidad_id, conciliado:=False, pventa_id:=0).First
                    Dim fl As New factura_linea
                    fl.servicio_id = i.servicio_id
                    fl.descripcion = "Refinanciacion de comprobante " & i.NroFactura
                    ' The credit line carries the negated total: lines of 400 and 600 for one
                    ' voucher give a single line of -1000.
                    fl.precio = i.totalRefinanciado * -1
                    ' The line borrows the id of the old invoice's first line;
                    ' PersistirNotaCredito stores fl.id as cred_deb.factura_linea_id, which ties
                    ' the credit note to that original line.
                    fl.id = fact.lst_FacturaLinea.First.id
                    fl.cantidad = 1
                    fl.moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
                    fl.libro_diario_tmp = i.libro_diario_tmp
                    NC.lst_FacturaLinea.Add(fl)
                    lst_FactConCta.Add(fact)
                    Dim fp As New pago
                    ' The note is settled in the form of the old invoice's first payment, as one
                    ' current-account instalment due today.
                    fp.forma_pago_id = fact.lst_Pago.First.forma_pago_id
                    fp.importe = NC.v_TotalFactura
                    fp.PagoCtaCte.cuotas = 1
                    fp.PagoCtaCte.vencimiento = FechaHoy
                    NC.lst_Pago.Add(fp)
                    cv.Factura = NC
                    cv.PersistirNotaCredito()
                    lst_fileNotaCredito.Add(NC)
                Next
                Dim tes As New modTesoreria.ClsCobranzas
                tes.Cliente = Factura.Cliente
                tes.CargarCuotas(sucVta:=Nothing, conciliado:=Factura.conciliado)
                ' The credit-note totals are negative, so their negated sum is the amount to
                ' spread over the old instalments: a note of -1000 gives 1000.
                Dim TotalNC = -1 * lst_fileNotaCredito.Sum(Function(x) x.v_TotalFactura)
                For Each fa In lst_FactConCta
                    For Each itemld In tes.lst_LibroDiario.FindAll(Function(x) x.comprobante = fa.nro_factura)
                        ' Instalments of each refinanced invoice are added to the receipt while an
                        ' amount remains. Example: 1000 over instalments of 600 and 600 adds the
                        ' first in full, caps the second receipt line at the remaining 400, and
                        ' leaves -200, which stops further adds.
                        If TotalNC > 0 Then
                            If TotalNC > itemld.v_Importe Then
                                tes.AgregarCuotaARecibo(itemld)
                            Else
                                tes.AgregarCuotaARecibo(itemld)
                                tes.Recibo.lst_ReciboLinea.Last.importe = TotalNC
                            End If
                            TotalNC -= itemld.v_Importe
                        End If
                    Next
                Next
                ' The ledger entry of each credit note is added to the receipt as well. If it is
                ' not among the loaded entries, Nothing is passed to AgregarCuotaARecibo.
                For Each fa In lst_fileNotaCredito
                    tes.AgregarCuotaARecibo(tes.lst_LibroDiario.Find(Function(x) x.comprobante = fa.nro_factura))
                Next
                With tes.Recibo
                    .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                    .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    .cliente_id = Factura.Cliente.id
                    .fechahora = FechaHora
                    .tipo = "X"
                    .tipo_recibo = "COBRANZA"
                    .conciliado = Factura.conciliado
                    .observaciones = "Conciliación de Refinanciacion por NC"
                    .pto_vta_id = Factura.pto_vta_id
                    ' The receipt number uses the invoice's point-of-sale number, a hyphen and the
                    ' next receipt number.
                    .nro_recibo = CerosAIzq(Factura.Pto_vta.nro, 4, "0") & "-" & CerosAIzq(tes.Recibo.ReturnLastNro, 8, "0")
                End With
                tes.PersistirCobranza(conliado:=True)
                ' Each refinanced invoice gets one new line: the service description plus ".
                ' Comprobante " and the number, the same service, and the summed price of its
                ' refinancing lines. These values are read before RemoveAll deletes the lines they
                ' come from.
                For Each itemFat In lst_FactConCta
                    Dim flNewSerRef As New factura_linea
                    flNewSerRef.descripcion = Factura.lst_FacturaLinea.Where(Function(ln) ln.Servicio.tipo = "REFINANCIACION" AndAlso ln.libro_diario_tmp IsNot Nothing AndAlso ln.libro_diario_tmp.comprobante = itemFat.nro_factura).First.Servicio.descripcion & ". Comprobante " & itemFat.nro_factura
                    flNewSerRef.servicio_id = Factura.lst_FacturaLinea.Where(Function(ln) ln.Servicio.tipo = "REFINANCIACION" AndAlso ln.libro_diario_tmp IsNot Nothing AndAlso ln.libro_diario_tmp.comprobante = itemFat.nro_factura).First.servicio_id
                    flNewSerRef.cantidad = 1
                    flNewSerRef.precio = Factura.lst_FacturaLinea.Where(Function(ln) ln.Servicio.tipo = "REFINANCIACION" AndAlso ln.libro_diario_tmp IsNot Nothing AndAlso ln.libro_diario_tmp.comprobante = itemFat.nro_factura).ToList.Sum(Function(ln) ln.precio)
                    Factura.lst_FacturaLinea.RemoveAll(Function(x) x.Servicio.tipo = "REFINANCIACION" AndAlso x.libro_diario_tmp IsNot Nothing AndAlso x.libro_diario_tmp.comprobante = itemFat.nro_factura)
                    Factura.lst_FacturaLinea.Add(flNewSerRef)
                Next

            End If

            FacturaConMovimiento(haceOrdenEntrega)

            For Each cs As cliente_sucursal In Factura.Cliente.lst_Cliente_sucursal
                If cs.id = 0 Then
                    cs.cliente_id = Factura.Cliente.id
                    cs.localidad_id = Factura.Cliente.localidad_id
                    cs.Insert(getConn, gettrn)
                End If
            Next
            If Factura.Cliente.lst_Cliente_sucursal.Count > 0 Then _
               Factura.setAdicional("cliente_sucursal_id", Factura.Cliente.lst_Cliente_sucursal.First.id)
            ' Currency 1 is always posted, plus the currency of each payment's form, without
            ' duplicates. Example: payments in currencies 1 and 2 give two VentaContable calls.
            Dim lstMned As New List(Of moneda)
            lstMned.Add(New moneda(1))
            lstMned.AddRange((From p As pago In Factura.lst_Pago Select p.Forma_pago.Moneda).ToList)
            For Each i In (From mo As moneda In lstMned Group By id = mo.id Into Group Select Group.First).ToList
                modVentas.ClsVentaContable.VentaContable(Factura, i, ClsVariablesSesion.Instancia)
            Next
            If haceOrdenEntrega Then
                GenerarOrdenEntrega()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new ENTREGA order for the invoice and then one "RETIRA DE DEPOSITO" line for each
    ''' invoice line that has a product or stock unit; service-only lines get none. The order number
    ''' joins the branch number and the next order number with a hyphen.
    ''' </summary>
    Public Sub GenerarOrdenEntrega()
        Dim oe As New orden_entrega
        With Factura
            oe.EstadoFila = "N"
            oe.entidad_id = .entidad_id
            oe.Entidad = .Entidad
            oe.nro_factura = .nro_factura
            oe.usuario_id = .usuario_id
            oe.Usuario = .Usuario
            oe.nro_orden = CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0") & "-" & CerosAIzq(orden_entrega.ReturnLastNro, 8, "0")
            oe.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            oe.fechahora = FechaHora
            oe.fecha_entrega = FechaHora
            oe.tipo = "ENTREGA"
            oe.estado = "NUEVA"
            oe.Insert(getConn, gettrn)
            For Each fl As factura_linea In .lst_FacturaLinea.FindAll(Function(x) x.producto_stk_id > 0 Or x.producto_id > 0)
                Dim oel As New orden_entrega_linea
                With oel
                    .cantidad = fl.cantidad
                    .cod_bar = fl.cod_bar
                    If fl.Producto.id = 0 Then fl.Producto = Nothing
                    .descripcion = fl.Producto.descripcion
                    .producto_id = fl.producto_id
                    .Producto = fl.Producto
                    ' cod_bar is first copied from the invoice line and then replaced by the
                    ' product's own cod_bar.
                    .cod_bar = fl.Producto.cod_bar
                    .deposito_id = 0
                    ' Stock-unit lines point to the branch's "DEPOSITO RESERVADOS" parameter, with
                    ' the default FacturaConMovimiento also uses; product-only lines keep deposit
                    ' 0.
                    If fl.producto_stk_id > 0 Then
                        .deposito_id = parametro.GetValor("DEPOSITO RESERVADOS", "51", "Identificador del depósito donde se colocan los productos de stock reservados por una orden de entrega", ClsVariablesSesion.Instancia.Sucursal.id)
                    End If
                    .factura_linea_id = fl.id
                    .Factura_linea = fl
                    .EstadoFila = "N"
                    .tipo_entrega = "RETIRA DE DEPOSITO"
                    .fecha_entrega = FechaHora
                    .orden_entrega_id = oe.id
                    .Insert(getConn, gettrn)
                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Issues a credit note for the invoice in Factura. It inserts a "NOTA DE CREDITO VENTA"
    ''' process, then the note as a copy of the invoice with a new number, then one copied line per
    ''' original line, linked through cred_deb. Stock units go back into a deposit and are unmarked
    ''' as sold. Payments, taxes and accounting follow, and Factura ends up holding the note.
    ''' </summary>
    Public Sub PersistirNotaCredito(Optional DepositoID As Integer = 0)

        ' CREAMOS EL PROCESO NOTA DE CREDITO VENTA Y el ID DE ESTE PROCESO LO ASIGNAMOS EN LA NOTA DE CREDITO
        Dim p As New proceso("NOTA DE CREDITO VENTA", Factura.nro_factura)
        p.fecha_operacion = Factura.fecha
        p.observacion = Factura.observacion
        p.comprobante = "Nc " + Factura.tipo + " " + Factura.nro_factura
        p.Insert(getConn, gettrn)

        Dim NC As factura = New factura
        NC = Factura.Clone
        NC.proceso_id = p.id
        NC.nro_factura = CerosAIzq(NC.Pto_vta.nro, 4, "0") & "-" & CerosAIzq(NC.ReturnLastNro(ClsVariablesSesion.Instancia.Sucursal.id, NC.tipo, NC.conciliado, NC.pto_vta_id), 8, "0")

        'Insertar a la BD la NC
        NC.Insert(getConn, gettrn)

        'CON EL CLON DE LA FACTURA ORIGINAL OBTENER LAS LINEAS DE LA FACTURA, ELIMINAS LAS LINEAS DE FACTURA CARGANDO EL COMPROBANTE DE NC EN EL CAMPO DE NRO COMPROBANTE DE REMTIO
        NC.lst_FacturaLinea.Clear()
        'Por cada Factura linea
        For Each fl As factura_linea In Factura.lst_FacturaLinea 'Factura es la factura original
            Dim flClon As New factura_linea
            ' A credit note whose line has already been returned cannot be credited again; the
            ' exception ends the whole method after the earlier inserts.
            If Factura.tipo_factura = "NOTA DE CREDITO" AndAlso fl.vFueDevuelta Then
                Throw New Exception("Ya se ha devuelto un producto de esta Nota de Crédito")
            Else
                Dim cd As New cred_deb
                ' Asocio la factura actual con el crdb
                flClon = fl.Clone
                flClon.factura_id = NC.id
                flClon.moneda_id = 1
                ' Every copied line is stored with the given DepositoID, which is 0 when the
                ' caller passes none.
                flClon.deposito_id = DepositoID
                flClon.Insert(getConn, gettrn)

                cd.factura_linea_id = fl.id
                cd.cred_deb_linea_id = flClon.id
                If flClon.producto_stk_id > 0 Then
                    ' With the configuration flag set, a modal dialog asks for the return reason
                    ' of each stock line inside the open transaction; its Tag becomes the
                    ' observation, and cancelling leaves it empty. Refinancing lines use the
                    ' service description instead.
                    If cfg_Configuracion.Param_INDICAR_MOTIVO_DEVOLUCION_NOTA_DE_CREDITO Then
                        Dim frm As New modVentas.FrmMotivoNC(fl.descripcion)
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                            cd.observaciones = frm.Tag
                        Else
                            cd.observaciones = ""
                        End If
                    Else
                        cd.observaciones = ""
                    End If
                ElseIf fl.Servicio.tipo = "REFINANCIACION" Then
                    cd.observaciones = fl.Servicio.descripcion
                Else
                    cd.observaciones = ""
                End If
                cd.Insert(getConn, gettrn)

                Dim m As movimiento
                ' Ingreso el Movimiento ya que ingresa a stock
                If flClon.producto_stk_id > 0 Then
                    m = New movimiento
                    m.fechahora = FechaHora
                    m.movimiento_estado_id = movimiento_estado.getIdEstado("NC-INGRESO", "INGRESO")
                    m.producto_stk_id = flClon.Producto_stk.id
                    ' The deposit the unit returns to is the DepositoID argument, otherwise the
                    ' line's deposit, otherwise the deposit of the unit's last movement.
                    If DepositoID > 0 Then
                        m.deposito_id = DepositoID
                    ElseIf flClon.v_deposito_id > 0 Then
                        m.deposito_id = flClon.v_deposito_id
                    Else
                        m.deposito_id = flClon.Producto_stk.vUltimoMovimiento.deposito_id
                    End If
                    m.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    m.factura_id = flClon.Factura.id
                    Dim tr As Boolean = False
                    ' A unit still counted in stock is first moved out of its last deposit with an
                    ' "EGRESO" movement. tr then makes the "NC-INGRESO" movement, inserted with
                    ' the same FechaHora, go through IncrementarSegundos.
                    If flClon.Producto_stk.isStock Then
                        Dim m1 As New movimiento
                        With m1
                            .fechahora = FechaHora
                            .movimiento_estado_id = movimiento_estado.getIdEstado("EGRESO", "EGRESO")
                            .producto_stk_id = flClon.Producto_stk.id
                            .deposito_id = flClon.Producto_stk.vUltimoMovimiento.deposito_id
                            .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                            .factura_id = flClon.Factura.id
                            .Insert(getConn, gettrn)
                        End With
                        tr = True
                    End If
                    m.Insert(getConn, gettrn)
                    If tr Then
                        m.IncrementarSegundos(getConn, gettrn)
                    End If
                    'Dejar el producto_stk en estado vendido = false
                    With flClon.Producto_stk
                        .vendido = False
                        .Update(getConn, gettrn)
                        .precio -= .precio * 2
                        .costo -= .costo * 2
                    End With
                ElseIf flClon.servicio_id > 0 AndAlso flClon.servicio_id = parametro.GetValor("SERVICIO SENA", False) Then
                    Dim lst_ld = From dl As libro_diario In cd.Factura_linea.Factura.Proceso.lst_libro_diario
                                 Where dl.cuenta_id = cd.Factura_linea.Servicio.cuenta_id
                    If lst_ld.Count > 0 Then
                        flClon.v_LibroDiario = lst_ld.First
                    End If
                End If
            End If

            NC.lst_FacturaLinea.Add(flClon)
        Next

        ' LE ASIGNAMOS A LA FACTURA PRINCIPAL EL ID DE LA NC
        Factura.id = NC.id
        Factura.proceso_id = NC.proceso_id
        ' BORRAR LOS PAGOS DE LA NC
        NC.lst_Pago.Clear()

        ' The note's payments are cleared and then replaced by Factura's payments, which hold the
        ' payments just saved.
        PersistirPagos()
        NC.lst_Pago.AddRange(Factura.lst_Pago)

        ' Taxes are recalculated twice, once without and once with the True flag.
        RecalcularImpuestos(NC)
        RecalcularImpuestos(NC, True)

        ' From here on Factura is the credit note, so the accounting below and any later reads of
        ' Factura see the note.
        Factura = NC

        'Cargar el asiento contable de la Nota de Credito
        For Each i In (From mo As moneda In (From pg As pago In Factura.lst_Pago Select pg.Forma_pago.Moneda).ToList Group By id = mo.id Into Group Select Group.First).ToList
            modVentas.ClsVentaContable.VentaContable(Factura, i, ClsVariablesSesion.Instancia)
        Next
    End Sub

    ''' <summary>
    ''' Annuls the open delivery lines of the invoice's lines that are not marked "D", then closes
    ''' the affected orders. For non-stock products, and for product lines without a stock unit, a
    ''' delivery line that covers more than the invoice line is split first. Example: a delivery
    ''' line of 5 against an invoice line of 2 inserts a new line of 3 that takes over the pickup
    ''' lines, and the original becomes 2 and is annulled.
    ''' </summary>
    Public Sub AnularOrdenesEntregaLineas()
        ' One timestamp is used for every line and order annulled in this call.
        Dim anulada = FechaHora
        Dim lst_orden_entrega As New List(Of orden_entrega)
        For Each fl In Factura.lst_FacturaLinea.FindAll(Function(x) CStr(x.EstadoFila) <> "D")
            For Each oel In fl.lst_OrdenEntregaLinea.Where(Function(x) Not x.Orden_entrega.vEstaAnulada AndAlso Not x.vEstaAnulada).ToList
                If Not oel.Producto.es_producto_stk OrElse (oel.producto_id > 0 AndAlso fl.producto_stk_id = 0) Then
                    Dim nvoOEL = oel.Clone
                    nvoOEL.cantidad -= fl.cantidad
                    If nvoOEL.cantidad > 0 Then
                        nvoOEL.Insert(getConn, gettrn)
                        For Each oerl In orden_entrega_retiro_linea.FillListByOrden_entrega_linea(oel.id, getConn)
                            Dim nvoOERL = oerl.Clone
                            oerl.Delete(getConn, gettrn)
                            nvoOERL.orden_entrega_linea_id = nvoOEL.id
                            nvoOERL.Insert(getConn, gettrn)
                        Next
                    End If
                    oel.cantidad = fl.cantidad
                End If
                oel.anulada = anulada
                oel.Update(getConn, gettrn)
                ' Orders are collected once each, keyed by id, so each one is checked a single
                ' time at the end.
                If Not lst_orden_entrega.Exists(Function(x) x.id = oel.orden_entrega_id) Then
                    lst_orden_entrega.Add(oel.Orden_entrega)
                End If
            Next
        Next
        For Each oe In lst_orden_entrega
            oe.lstOrdenEntregaLinea = Nothing
            ' An order with no line left open is annulled and closed. An order with open lines is
            ' closed without being annulled when none of them is still pending delivery.
            If Not oe.lstOrdenEntregaLinea.Exists(Function(x) Not x.vEstaAnulada) Then
                oe.anulada = anulada
                oe.cerrada = True
                oe.estado = "CERRADA"
                oe.Update(getConn, gettrn)
            ElseIf Not oe.lstOrdenEntregaLinea.Exists(Function(x) x.v_CantidadPendienteEntrega > 0) Then
                oe.cerrada = True
                oe.estado = "CERRADA"
                oe.Update(getConn, gettrn)

            End If
        Next

    End Sub

#Region "Funciones Auxiliares"

    ''' <summary>
    ''' Chooses the process name by the conciliado flag: "FACTURACION VENTA" or "FACTURACION VENTA
    ''' PRUEBA". The declared return type is Object, so the caller DirectCasts it to proceso.
    ''' </summary>
    Public Function ObtenerProcesoFactura(ByVal conciliado As Boolean)
        Dim p As proceso
        If conciliado Then
            p = New proceso("FACTURACION VENTA", "")

        Else
            p = New proceso("FACTURACION VENTA PRUEBA", "")
        End If
        Return p
    End Function

#End Region

    ''' <summary>
    ''' Writes the invoice itself. It drops prefactura movements of units no longer sold, snapshots
    ''' the lines, inserts process and invoice, and inserts each line as a clone. Stock units get a
    ''' sale egress, plus an optional reserved ingress; orders are marked invoiced. PersistirPagos
    ''' runs last. On a stock error the in-memory line list is restored to the snapshot before the
    ''' exception.
    ''' </summary>
    Private Sub FacturaConMovimiento(Optional haceOrdenEntrega As Boolean = False)
        Dim f = Factura
        If f.prefactura_id > 0 Then
            ' Reservation movements from the prefactura are deleted only for units that no longer
            ' appear on the invoice; movements of units still sold stay in place.
            For Each m As movimiento In f.Prefactura.lstMovimiento
                If Not f.lst_FacturaLinea.Exists(Function(x) x.producto_stk_id = m.producto_stk_id) Then
                    m.Delete(getConn, gettrn)
                End If
            Next
        End If
        ' Tengo que guardar las oginales de f.lst_FacturaLinea para no perder el v_LibroDiario
        Dim lst_fl As New List(Of factura_linea)
        For Each il In f.lst_FacturaLinea
            ' The clone is followed by explicit copies of v_LibroDiario, Producto_stk and
            ' vNPPrefacturaLinea, so the snapshot still carries these references for the reinsert
            ' and for PersistirPagos.
            Dim cp As factura_linea = il.Clone
            cp.v_LibroDiario = il.v_LibroDiario
            cp.Producto_stk = il.Producto_stk
            cp.vNPPrefacturaLinea = il.vNPPrefacturaLinea
            lst_fl.Add(cp)

        Next
        ' Borro la lista de las Facturas linea para recargarlas a partir de los Movimientos
        f.lst_FacturaLinea.Clear()
        Dim p = DirectCast(ObtenerProcesoFactura(Factura.conciliado), proceso)
        With p
            .fechahora = FechaHora
            .fecha_operacion = f.fecha
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            .observacion = f.observacion
            .comprobante = "Fc " + f.tipo + " " + f.nro_factura
            .Insert(getConn, gettrn)
            f.proceso_id = .id
        End With
        ' A repeated number keeps its first four characters and takes a fresh sequence number for
        ' its type, branch and conciliado flag.
        If factura.nroRepetido Then
            factura.nro_factura = factura.nro_factura.Substring(0, 4) & "-" & CerosAIzq(factura.ReturnLastNro(ClsVariablesSesion.Instancia.Sucursal.id, factura.tipo, factura.conciliado, factura.pto_vta_id), 8, "0")
        End If
        ' The adicional nro_factura_remito gets the final number, after any renumbering.
        f.setAdicional("nro_factura_remito", f.nro_factura)
        f.Insert(getConn, gettrn)
        ' A prefactura used as the source is pointed at the new invoice id.
        If f.prefactura_id > 0 Then
            f.Prefactura.factura_id = f.id
            f.Prefactura.Update(getConn, gettrn)
        End If

        For Each l As factura_linea In lst_fl
            Dim fl As factura_linea
            fl = l.Clone
            fl.factura_id = f.id
            fl.moneda_id = 1
            fl.Insert(getConn, gettrn)
            fl.v_LibroDiario = l.v_LibroDiario ' cargo la los movimientos del clin para poder grabar el pago
            ' REGISTRO MOVIMIENTOS DE VENTAS
            If l.producto_stk_id > 0 Then
                lst_Producto_stk.Clear()
                ' The unit must be in stock in its last deposit. It is marked sold, and a "VENTA"
                ' egress is written from its v_deposito_id.
                If l.Producto_stk.isStock(l.Producto_stk.vUltimoDeposito) Then
                    l.Producto_stk.vendido = True
                    l.Producto_stk.Update(getConn, gettrn)
                    Dim m1 As New movimiento
                    m1.fechahora = FechaHora
                    m1.movimiento_estado_id = movimiento_estado.getIdEstado("VENTA", "EGRESO")
                    m1.producto_stk_id = l.producto_stk_id
                    m1.deposito_id = l.Producto_stk.v_deposito_id
                    m1.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    m1.factura_id = f.id
                    m1.Insert(getConn, gettrn)
                    ' When a delivery order follows, the unit is put straight back into the
                    ' reserved deposit as "RESERVADO" with propio True. That deposit must be one
                    ' of the branch's deposits of type RESERVADO, or the save is aborted.
                    If haceOrdenEntrega Then
                        Dim m2 As New movimiento
                        m2.fechahora = FechaHora
                        m2.movimiento_estado_id = movimiento_estado.getIdEstado("RESERVADO", "INGRESO")
                        m2.producto_stk_id = l.Producto_stk.id
                        m2.deposito_id = parametro.GetValor("DEPOSITO RESERVADOS", "51", "Identificador del depósito donde se colocan los productos de stock reservados por una orden de entrega", ClsVariablesSesion.Instancia.Sucursal.id)
                        If ClsEnumerados.Instancia.lst_DepositoSucursal.Exists(Function(x) x.id = m2.deposito_id And x.tipo = "RESERVADO") = False Then
                            f.lst_FacturaLinea = lst_fl
                            Throw New Exception("No es correcto el parámetro DEPOSITO RESERVADOS de la Sucursal." & vbNewLine &
                                                "Debe estar correcto este parámetro para poder hacer las entregas de productos posteriores.")
                        End If
                        m2.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        m2.factura_id = f.id
                        m2.propio = True
                        m2.Insert(getConn, gettrn)
                        m2.IncrementarSegundos(getConn, gettrn)
                    End If
                Else
                    f.lst_FacturaLinea = lst_fl
                    Throw New Exception("No se encuentra stock del producto " & l.Producto_stk.vCodDesc & " ID: " & l.producto_stk_id & ", es posible tambien que se haya movido del deposito el producto seleccionado.")
                End If
            ElseIf l.orden_id > 0 Then
                If Not l.Orden.facturada Then
                    l.Orden.facturada = True
                    l.Orden.Update(getConn, gettrn)
                End If

            ElseIf l.promocion_linea_id > 0 Then
                ' por ahora no hay nada para hacer
            End If

            ' The inserted clone, not the snapshot line, goes back into Factura's list, so later
            ' steps see the stored line.
            f.lst_FacturaLinea.Add(fl)
        Next

        PersistirPagos()

        ' Clears only the local reference; Factura itself is not affected.
        f = Nothing
    End Sub

    ''' <summary>
    ''' Marks the first task of the prefactura's communication line as FINALIZADA and appends the
    ''' invoice number to it. And evaluates both id checks; AndAlso then reads the task list only
    ''' when both are true.
    ''' </summary>
    Public Sub ActualizarTareaDePrefactura()
        With Factura.Prefactura
            If .id > 0 And .comunicacion_linea_id > 0 AndAlso .Comunicacion_linea.lst_Tarea.Count <> 0 Then
                .Comunicacion_linea.lst_Tarea.First.estado = "FINALIZADA"
                .Comunicacion_linea.lst_Tarea.First.descripcion += vbNewLine & "Se concretó la venta con la factura Nro.: " & Factura.nro_factura
                .Comunicacion_linea.lst_Tarea.First.Update(getConn, gettrn)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Looks up the card payment with this lot and coupon and returns its parent pago; the caller
    ''' decides from the result whether the coupon is repeated.
    ''' </summary>
    Public Function CuponRepetido(ByVal loteId As Integer, ByVal cupon As Integer) As pago
        Dim pt As New pago_tarjeta
        pt.FillByCupon(loteId, cupon, getConn)
        Return pt.Pago
    End Function

    ''' <summary>
    ''' Creates a two-day "REVERIFICAR PREFACTURA" task for the session user, linked to this
    ''' instance's communication line. Entidad is first set from Factura.Entidad for the phones and
    ''' then replaced by the client. The description lists the client's data and one CBU per line.
    ''' </summary>
    Public Sub crearTareaFactura()
        Dim tr As New tarea
        With tr
            .Entidad = Factura.Entidad
            .fecha_hora = FechaHora
            .fecha_hora_fin = FechaHora.AddDays(2)
            .fecha_hora_tarea = FechaHora
            .telefono_contacto = Factura.Entidad.v_telefonos

            .Entidad = Factura.Cliente
            .entidad_id = Factura.Cliente.id
            Dim cadenaCBU As String = ""
            For Each cta In Factura.Cliente.lstEntidadCuenta
                cadenaCBU &= cta.cbu & vbNewLine
            Next
            .descripcion = "Llamar al cliente " & Factura.Cliente.AyN & " para constatar datos vinculados a la factura nro " & Factura.nro_factura & vbNewLine & _
                "Legajo: " & Factura.Cliente.legajo & vbNewLine & _
                "Domiocilio: " & Factura.Cliente.domicilio & "  " & Factura.Cliente.v_Ciudad & vbNewLine & _
                "DNI: " & Factura.Cliente.nro_documento & vbNewLine & _
                "CBU: " & cadenaCBU
            .comunicacion_linea_id = ClsCom.Comunicacion_linea.id
            .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
            .usuario_id_responsable = ClsVariablesSesion.Instancia.Usuario.id
            .estado = "INICIADA"
            .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("REVERIFICAR PREFACTURA")
        End With
        tr.Insert(getConn, gettrn)
    End Sub

    ''' <summary>
    ''' A prefactura that already has a communication line is left untouched. Otherwise a
    ''' "VENTA"/"CLIENTE" communication is created and persisted, and its line id is stored on the
    ''' prefactura. A verification task follows unless the client is wholesale or the sale includes
    ''' a course.
    ''' </summary>
    Public Sub crearComunicionPreFactura()
        'Si se aprueba la factura se genera la comunicacion correspondiente, normalmente el cliente ya existe
        If Prefactura.comunicacion_linea_id <> 0 Then Exit Sub

        ClsCom.Comunicacion = Nothing
        ClsCom.Comunicacion.comunicacion_cat_id = comunicacion_cat.getComunicacionCatId("VENTA", "CLIENTE")
        With ClsCom.Comunicacion_linea
            .Comunicacion = ClsCom.Comunicacion
            .Comunicacion.comunicacion_estado_id = ClsEnumerados.Instancia.lst_ComunicacionEstado.Find(Function(x) x.nombre.ToUpper = "INICIADA").id
            .Comunicacion.EstadoFila = "N"
            .Comunicacion.entidad_id = Prefactura.Entidad.id
            .Comunicacion.comunicacion_cat_id = ClsCom.Comunicacion.comunicacion_cat_id
            ' The line takes the communication's entity only when it has none of its own.
            If .entidad_id = 0 Then
                .Entidad = .Comunicacion.Entidad
                .entidad_id = .Comunicacion.entidad_id
            End If
            .Usuario = ClsVariablesSesion.Instancia.Usuario
            .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            .observaciones = " Alta Comprobante de Pre Venta Nro:  " & Prefactura.nro_prefactura & " a nombre de  " & Prefactura.Cliente.AyN & "." & vbNewLine &
                             "Vendedor: " & Prefactura.v_VendedorAyN
            .motivo_id = motivo.getMotivoId("PREFACTURA", 0, "")
            .valoracion = "Buena"
        End With
        ClsCom.PersistirComunicacion(0)
        Prefactura.comunicacion_linea_id = ClsCom.Comunicacion_linea.id
        Prefactura.Update(getConn, gettrn)

        Dim categoria_id As String = parametro.GetValor("ID CATEGORIA MAYORISTA", "8", "Id de la categoria que corresponde a los mayoristas")
        Dim rubroP As String = parametro.GetValor("ID RUBRO CURSO PADRE", "39", "Id del rubro padre para los cursos", ClsEnumerados.Acceso.SOLO_LECTURA)
        Dim esCurso As Boolean = False
        ' esCurso becomes True when any line's stock unit has a rubro among the children of the
        ' course parent rubro. When the parent rubro is not in the list, no line is checked.
        If ClsEnumerados.Instancia.lst_Rubro.Find(Function(x) x.id = rubroP) IsNot Nothing Then
            For Each pl As prefactura_linea In Prefactura.lst_PrefacturaLinea
                If ClsEnumerados.Instancia.lst_Rubro.Find(Function(x) x.id = rubroP).v_lst_Hijos.Select(Function(x) x.id).Contains(pl.Producto_stk.rubro_id) Then esCurso = True
            Next
        End If
        ' A client is treated as wholesale when one of its categories, or that category's parent,
        ' equals the parameter. A non-numeric parameter skips that test, and then only esCurso can
        ' prevent the task.
        If IsNumeric(categoria_id) AndAlso Factura.Cliente.lst_ClienteClienteCat.Find(Function(x) x.cliente_categoria_id = categoria_id Or x.Cliente_categoria.padre_id = categoria_id) Is Nothing AndAlso Not esCurso Then
            crearTareaPreFactura()
        End If
    End Sub

    ''' <summary>
    ''' Same task as crearTareaFactura, built from the prefactura's client, number and seller; it
    ''' relies on crearComunicionPreFactura having just persisted ClsCom's line.
    ''' </summary>
    Private Sub crearTareaPreFactura()
        Dim tr As New tarea
        With tr
            .Entidad = Prefactura.Entidad
            .fecha_hora = FechaHora
            .fecha_hora_fin = FechaHora.AddDays(2)
            .fecha_hora_tarea = FechaHora
            .telefono_contacto = Prefactura.Entidad.v_telefonos

            .Entidad = Prefactura.Cliente
            .entidad_id = Prefactura.Cliente.id
            Dim cadenaCBU As String = ""
            For Each cta In Prefactura.Cliente.lstEntidadCuenta
                cadenaCBU &= cta.cbu & vbNewLine
            Next
            .descripcion = "Llamar: " & Prefactura.Cliente.AyN & vbNewLine &
                            "Prefactura: " & Prefactura.nro_prefactura & vbNewLine &
                            "Vendedor: " & Prefactura.v_VendedorAyN & vbNewLine &
                "Dom.: " & Prefactura.Cliente.domicilio & "  " & Prefactura.Cliente.v_Ciudad & vbNewLine &
                "DNI: " & Prefactura.Cliente.nro_documento
            .comunicacion_linea_id = ClsCom.Comunicacion_linea.id
            .usuario_id_registro = ClsVariablesSesion.Instancia.Usuario.id
            .usuario_id_responsable = ClsVariablesSesion.Instancia.Usuario.id
            .estado = "INICIADA"
            .tarea_categoria_id = tarea_categoria.getTareaCategoriaId("REVERIFICAR PREFACTURA")
        End With
        tr.Insert(getConn, gettrn)
    End Sub

    ''' <summary>
    ''' Returns the ids of the selected forms of payment in list order. Any item in the list that is
    ''' not a forma_pago makes the loop throw.
    ''' </summary>
    Public Function ArmarListaFormaPago(ByVal bgs As BindingSource) As List(Of Integer)
        Dim ii As New List(Of Integer)
        For Each r As forma_pago In bgs.List
            If r.v_Seleccionada Then
                ii.Add(r.id)
            End If
        Next
        Return ii
    End Function

    ''' <summary>
    ''' Loads the invoices of one point of sale between the dates: headers first, then their
    ''' relations. It keeps only invoices with exactly one payment whose form is in the list. Credit
    ''' notes are narrowed further by FiltrarFacturasAsociadasConciliadas.
    ''' </summary>
    Public Sub CargarFacturasAImprimir(ByVal Desde As Date, ByVal Hasta As Date, ByVal listaIdsFormaPago As List(Of Integer), ByVal tipoFactura As String, ByVal sucrusal_id As Integer, ByVal PtoVtaOrigenID As Integer)
        lst_Factura = Nothing
        Dim lstPV As New List(Of Integer)
        lstPV.Add(PtoVtaOrigenID)
        If lstPV.Count = 0 Then Exit Sub
        Dim lst_F As New List(Of factura)
        ' cargo solo encabezados (t=0)
        Dim lst_f_enc As List(Of factura) = factura.FillListByPtoVenta(lstPV, Desde, Hasta, False, tipoFactura)

        ' cargo todas las relaciones
        Dim IgnoreLftFlnea As List(Of factura_linea) = Nothing
        lst_F = factura.CargarRelaciones(lst_f_enc, IgnoreLftFlnea)
        lst_Factura = (From f As factura In lst_F Where f.lst_Pago.Count = 1 AndAlso listaIdsFormaPago.Contains(f.lst_Pago.First.forma_pago_id) Select f).ToList
        If tipoFactura = "NOTA DE CREDITO" Then lst_Factura = FiltrarFacturasAsociadasConciliadas()
    End Sub

    Private Function FiltrarFacturasAsociadasConciliadas()
        ' Drops credit notes whose first line links, through CredDeb, to an invoice whose
        ' pto_vta_id is in the fixed set. A note without lines makes First throw.
        Return (From NC As factura In lst_Factura Where {1, 2, 20, 22, 24}.Contains(NC.lst_FacturaLinea.First.CredDeb.Factura_linea.Factura.pto_vta_id) = False Select NC).ToList
    End Function

    ''' <summary>
    ''' Moves each selected invoice, in number order, to the new point of sale, each in its own
    ''' transaction. It sets the voucher type from the company's and the entity's IVA, recalculates
    ''' taxes, and assigns a new number. Ledger entries are moved to the new number and a log keeps
    ''' the old values. An error rolls back only the current invoice; earlier ones stay committed.
    ''' </summary>
    Public Function ImrimirFacturasActualizarPtoVenta(grilla As DataGridView, NuevoPtoVta As pto_vta, unaSolaLinea As Boolean) As List(Of factura)
        Dim lstF As New List(Of factura)
        For Each r As DataGridViewRow In grilla.SelectedRows
            ' Each selected row must be bound to a factura.
            lstF.Add(r.DataBoundItem)
        Next
        Try

            For Each itemF As factura In lstF.OrderBy(Function(x) x.nro_factura)
                IniciarTrn()
                Try
                    Dim fOriginal As factura = itemF.Clone
                    itemF.pto_vta_id = NuevoPtoVta.id
                    itemF.tipo = SeleccionarTipoComprobante(itemF.Entidad)
                    itemF.setAdicional("imprimir_observaciones", IIf(NuevoPtoVta.vObservaciones = True, 1, 0))
                    RecalcularImpuestos(itemF)
                    RecalcularImpuestos(itemF, True)
                    ' Points of sale with the adicional TIPO_FACTURA "E" get their number from the
                    ' fiscal module, and invoices that already have a CAE are rejected. Other
                    ' points of sale get the next sequential number.
                    If NuevoPtoVta.hasAdicional("TIPO_FACTURA", "E") Then
                        If itemF.getAdicional("fe_cae").Length <> 0 Then
                            Throw New Exception("Alguna de las facturas seleccionadas ya tienen un CAE asignado." & vbNewLine & "Factura Nro.: " & itemF.nro_factura)
                        End If
                        Dim oFiscal As New modFiscal.ClsFiscal
                        If oFiscal.ControlarSiTieneFiscal(NuevoPtoVta.PtoVtaFiscal) Then
                            itemF.nro_factura = oFiscal.FacturaFiscal(itemF)
                            If oFiscal.oFiscalElectronica.Errmensaje IsNot Nothing Then
                                Throw New Exception(oFiscal.oFiscalElectronica.Errmensaje)
                            End If
                        Else
                            Throw New Exception(oFiscal.oFiscalElectronica.Errmensaje)
                        End If
                    Else
                        itemF.nro_factura = CerosAIzq(ClsEnumerados.Instancia.lstPtoVta.Find(Function(x) x.id = NuevoPtoVta.id).nro, 4, "0") & "-" & CerosAIzq(itemF.ReturnLastNro(itemF.sucursal_id, itemF.tipo, itemF.conciliado, NuevoPtoVta.id), 8, "0")
                    End If
                    itemF.Update(getConn, gettrn)
                    Dim liFactura As New List(Of libro_diario)
                    Dim lecbs As New List(Of String)

                    ' Ledger entries are found by the number the invoice had before this change,
                    ' taken from the clone, and rewritten with the new number.
                    lecbs.Add(fOriginal.nro_factura)
                    liFactura = libro_diario.FillListByComprobantes(lecbs, getConn, fOriginal.entidad_id)
                    For Each i As libro_diario In liFactura
                        i.comprobante = itemF.nro_factura
                        i.Update(getConn, gettrn)
                    Next
                    Dim l As New log("ACTUALIZAR PTO VTA", "factura", itemF.id, String.Format("Impresion Factura ({0}){1} -> ({2}){3}", fOriginal.tipo, fOriginal.nro_factura, itemF.tipo, itemF.nro_factura))
                    l.setAdicional("pto_vta_id_anterior", fOriginal.pto_vta_id)
                    l.setAdicional("tipo_anterior", fOriginal.tipo)
                    l.setAdicional("nro_anterior", fOriginal.nro_factura)
                    l.setAdicional("fecha_anterior", fOriginal.fecha)
                    l.Insert(getConn, gettrn)
                    getTrn.Commit()
                Catch ex As Exception
                    getTrn.Rollback()
                    Throw New Exception(ex.Message)
                End Try
            Next
            ' Only the first invoice is collapsed, and only in memory, for printing: lines of 100
            ' and 250 become one line of 350 with the text of the "Texto_factura_una_linea"
            ' parameter.
            If unaSolaLinea Then
                Dim itemFact As factura = lstF.First
                Dim fl As New factura_linea
                fl.descripcion = modEntities.parametro.GetValor("Texto_factura_una_linea", "Productos Libros Varios", "Texto que va a la hora de imprimir las facturas consolidando todas las lineas en una sola")
                fl.cantidad = 1
                fl.precio = itemFact.lst_FacturaLinea.Sum(Function(x) x.precio)
                fl.moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
                itemFact.lst_FacturaLinea.Clear()
                itemFact.lst_FacturaLinea.Add(fl)
            End If
        Catch ex As Exception

            Throw New Exception(ex.Message)
        End Try
        Return lstF
    End Function

    ''' <summary>
    ''' Takes the first voucher type allowed for the company's IVA condition and the entity's IVA;
    ''' an empty result makes First throw.
    ''' </summary>
    Private Function SeleccionarTipoComprobante(entidad As entidad) As String
        Return factura.getTipoDeFactura(ClsVariablesSesion.Instancia.Empresa.condicion_iva, entidad.iva).ToList.First
    End Function

    ''' <summary>
    ''' Points of sale using the electronic web service get PDFs of the invoices. Others get the
    ''' preprinted invoice report, ordered by number and shown in a non-modal window.
    ''' </summary>
    Public Sub ImprimirFacturas(lstFactura As List(Of factura), ptoVta As pto_vta, ByVal pathGuardar As String)
        If ptoVta.v_FEWebService Then
            Dim oFiscalElectronica As New modVentas.ClsFacturaElectronica
            oFiscalElectronica.GuardarPDF(lstFactura, ptoVta)
        Else
            Dim f As New modReportes.FrmConsultaReports
            Dim r As New modReportes.rptFacturaPreImpresoBradeBex(ClsVariablesSesion.Instancia)
            r.CargarDatos((From fc As factura In lstFactura Order By fc.nro_factura).ToList)
            f.ReportViewer1.Report = r
            f.ReportViewer1.RefreshReport()
            f.Show()
        End If
    End Sub

End Class
