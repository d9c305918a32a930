' Computes a salesperson's commission for a date range and turns it into a purchase invoice and a
' payment order for that salesperson as a supplier. CargarListasPagoComision must run first. It
' loads the salesperson's invoices, payments and lines, and calls pasaCorte to decide whether the
' sales threshold was met. It then fills LstFormaPagoComision, plus LstComboPagoComision for
' weekly periods, with percentages from buscarComision or a default. GenerarOrdenPago reads those
' two lists and the Factura property and persists everything in one transaction, and
' ActualizarComisiones writes user-edited percentages back. InfoParaMostrar's shared values carry
' the threshold result and the combined sales total to whatever displays them.
Imports modEntities
Imports modFunciones
Imports modCompras
Imports modTesoreria

Public Class ClsVendedor
    Inherits ClsMain

    ''' <summary>
    ''' Shared, so its values are not tied to one ClsVendedor instance and each
    ''' CargarListasPagoComision call overwrites them through pasaCorte.
    ''' </summary>
    Public Class InfoParaMostrar
        Public Shared Property TotalFacturadoMovil As Decimal
        ''' <summary>
        ''' When False, every commission line takes the period default (10 for an exact "SEMANAL",
        ''' otherwise 0) instead of the looked-up percentage.
        ''' </summary>
        Public Shared Property PasoCorte As Boolean
    End Class

#Region "PROPIEDADES"
    ''' <summary>
    ''' Every property in this region creates its object on first read. Assigning Nothing and
    ''' reading again therefore yields a fresh instance, and GenerarOrdenPago relies on this to
    ''' start each invoice line anew.
    ''' </summary>
    Public Property Factura() As factura
        Get
            If _Factura Is Nothing Then
                _Factura = New factura
            End If
            Return _Factura
        End Get
        Set(ByVal value As factura)
            _Factura = value
        End Set
    End Property
    Public Property OrdenPago() As orden_pago
        Get
            If _OrdenPago Is Nothing Then
                _OrdenPago = New orden_pago
            End If
            Return _OrdenPago
        End Get
        Set(ByVal value As orden_pago)
            _OrdenPago = value
        End Set
    End Property
    Public Property FacturaLinea() As factura_linea
        Get
            If _FacturaLinea Is Nothing Then
                _FacturaLinea = New factura_linea
            End If
            Return _FacturaLinea
        End Get
        Set(ByVal value As factura_linea)
            _FacturaLinea = value
        End Set
    End Property
    Public Property PagoComsision() As PagoComsision
        Get
            If _PagoComsision Is Nothing Then
                _PagoComsision = New PagoComsision
            End If
            Return _PagoComsision
        End Get
        Set(ByVal value As PagoComsision)
            _PagoComsision = value
        End Set
    End Property
    Public Property LibroDiario() As libro_diario
        Get
            If _LibroDiario Is Nothing Then
                _LibroDiario = New libro_diario
            End If
            Return _LibroDiario
        End Get
        Set(ByVal value As libro_diario)
            _LibroDiario = value
        End Set
    End Property
    Public Property LstLibroDiario As List(Of libro_diario)
        Get
            If _LstLibroDiario Is Nothing Then
                _LstLibroDiario = New List(Of libro_diario)
            End If
            Return _LstLibroDiario
        End Get
        Set(ByVal value As List(Of libro_diario))
            _LstLibroDiario = value
        End Set
    End Property
    ''' <summary>
    ''' One entry per payment method and instalment count, filled by CargarListasPagoComision and
    ''' read by GenerarOrdenPago and ActualizarComisiones.
    ''' </summary>
    Public Property LstFormaPagoComision As List(Of PagoComsision)
        Get
            If _LstFormaPagoComision Is Nothing Then
                _LstFormaPagoComision = New List(Of PagoComsision)
            End If
            Return _LstFormaPagoComision
        End Get
        Set(ByVal value As List(Of PagoComsision))
            _LstFormaPagoComision = value
        End Set
    End Property
    ''' <summary>
    ''' Weekly combo products only. Other periods set it to Nothing, which the getter turns back
    ''' into an empty list on the next read, so later Count and FindAll calls still work.
    ''' </summary>
    Public Property LstComboPagoComision As List(Of PagoComsision)
        Get
            If _LstComboPagoComision Is Nothing Then
                _LstComboPagoComision = New List(Of PagoComsision)
            End If
            Return _LstComboPagoComision
        End Get
        Set(ByVal value As List(Of PagoComsision))
            _LstComboPagoComision = value
        End Set
    End Property

#End Region
    Private _Factura As factura
    Private _OrdenPago As orden_pago
    Private _FacturaLinea As factura_linea
    Private _PagoComsision As PagoComsision
    Private _LibroDiario As libro_diario
    Private _LstLibroDiario As List(Of libro_diario)
    Private _LstFormaPagoComision As List(Of PagoComsision)
    Private _LstComboPagoComision As List(Of PagoComsision)

#Region "CREACION PAGO COMISION"
    ''' <summary>
    ''' Builds both commission lists for the salesperson's sales between desde and hasta.
    ''' InfoParaMostrar is refreshed on the way. Any earlier contents of the two lists are replaced.
    ''' </summary>
    Public Sub CargarListasPagoComision(desde As Date, hasta As Date, Vendedor As entidad, periodo As String)
        Dim LstFacturasVendedor As New List(Of factura)
        Dim lstPagosFacturasVendedor As New List(Of pago)
        Dim lstFacturaLineaVendedor As New List(Of factura_linea)

        ' Invoices for the salesperson's entity in the client role within the range. Their ids
        ' drive the payment and line queries below.
        LstFacturasVendedor = factura.FillListByParameters(ClsVariablesSesion.Instancia.getConn, "", desde, hasta, 0, False, "CLIENTE", Vendedor.id, "AMBOS", False, 0, 0, Nothing, 0, 0, False, 0, 0, Nothing, 0, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        ' Distinct keeps each invoice id once in the lists passed to the payment and line queries.
        lstPagosFacturasVendedor = pago.FillListByFacturaIds(LstFacturasVendedor.Select(Function(f) f.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
        lstFacturaLineaVendedor = factura_linea.FillListByFacturaIDS(LstFacturasVendedor.Select(Function(f) f.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)

        ' What the payments of each invoice add up to, for each payment's share of its invoice.
        Dim pagadoPorFactura = lstPagosFacturasVendedor.GroupBy(Function(p) p.factura_id).ToDictionary(Function(g) g.Key, Function(g) g.Sum(Function(p) p.importe))
        Dim ImporteRefinanciaciones As Decimal = lstFacturaLineaVendedor.FindAll(Function(x) x.Servicio.tipo = "REFINANCIACION").Sum(Function(x) (x.cantidad * x.precio) - x.bonificacion)

        ' Must run before the lists are built, because every commission percentage below branches
        ' on PasoCorte.
        InfoParaMostrar.PasoCorte = pasaCorte(periodo, desde, hasta, Vendedor, lstFacturaLineaVendedor)

        ' Only an exact, case-sensitive "SEMANAL" gets a default of 10. Every other period string
        ' defaults to 0.
        Dim comApagarDefault As Decimal = 0

        If periodo = "SEMANAL" Then
            comApagarDefault = 10
        End If

        If periodo.ToUpper = "SEMANAL" Then

            ' Each invoice line is joined to every payment of its invoice, each taking the line by
            ' that payment's share of the invoice's payments, then grouped by payment method and
            ' instalment count. Combo lines are left out here and paid through
            ' LstComboPagoComision instead. Example: lines of 1200 including a 200 refinancing,
            ' paid by one method in 6 instalments, give totalFpago 1200, totalRefinanciado 200,
            ' totalAComisionar 1000.
            LstFormaPagoComision = LstFacturasVendedor.Join(lstPagosFacturasVendedor,
                                                 Function(f) f.id,
                                                 Function(p) p.factura_id,
                                                 Function(f, p) New With {f, p, .parte = If(p.importe = 0, 0D, p.importe / pagadoPorFactura(f.id))}).Join(lstFacturaLineaVendedor,
                                                                                      Function(a) a.f.id,
                                                                                      Function(fl) fl.factura_id,
                                                                                      Function(a, fl) New With {a.f, a.p, a.parte, fl}).Where(Function(a) Not a.fl.Producto_stk.v_EsCombo).GroupBy(Function(a) New With {Key a.p.forma_pago_id, Key a.p.PagoCtaCte.cuotas},
                                                 Function(k, lst) New With {.forma_pago_id = k.forma_pago_id, .cuotas = k.cuotas, .Group = lst}).Select(Function(a) New With {
                                                                                                                                   .forma_pago_id = a.Group.First.p.forma_pago_id,
                                                                                                                                   .cantidadCuotas = a.Group.First.p.PagoCtaCte.cuotas,
                                                                                                                                   .NombreFormaPago = a.Group.First.p.NombreFormaPago & " (" & a.Group.First.p.PagoCtaCte.cuotas & " cuotas)",
                                                                                                                                   .importe = a.Group.Sum(Function(x) ((x.fl.cantidad * x.fl.precio) - x.fl.bonificacion) * x.parte),
                                                                                                                                   .refinanciado = a.Group.Where(Function(g) g.fl.Servicio.tipo = "REFINANCIACION").Sum(Function(g) ((g.fl.cantidad * g.fl.precio) - g.fl.bonificacion) * g.parte)
                                                                                                                               }).Select(Function(item)
                                                                                                                               ' Worked example of parte: an invoice paid 600 in
                                                                                                                               ' cash and 400 by card gives shares 0.6 and 0.4, so
                                                                                                                               ' a 1000 line adds 600 to the cash group and 400 to
                                                                                                                               ' the card group. IIf evaluates both arguments, so
                                                                                                                               ' buscarComision runs even when PasoCorte is False.
                                                                                                                               ' comisionImporte reads the members already set in
                                                                                                                               ' this initializer: 1000 to commission at 13% gives
                                                                                                                               ' 130.
                                                                                                                               Return New PagoComsision With {
                                                                                                                                   .ID = item.forma_pago_id,
                                                                                                                                   .totalFpago = item.importe,
                                                                                                                                   .totalRefinanciado = item.refinanciado,
                                                                                                                                   .totalAComisionar = item.importe - item.refinanciado,
                                                                                                                                   .descripcion = item.NombreFormaPago,
                                                                                                                                   .comisionPorcentaje = IIf(InfoParaMostrar.PasoCorte, buscarComision(True, item.forma_pago_id, periodo, item.cantidadCuotas), comApagarDefault),
                                                                                                                                   .comisionImporte = ((.totalAComisionar * .comisionPorcentaje) / 100)
                                                                                                                               }
                                                                                                                           End Function).OrderBy(Function(x) x.descripcion).ToList
        Else

            ' Non-weekly path: the same prorated join, but combo lines stay in, and no instalment
            ' count is passed. The combo list is not built for these periods.
            LstFormaPagoComision = LstFacturasVendedor.Join(lstPagosFacturasVendedor,
                                                 Function(f) f.id,
                                                 Function(p) p.factura_id,
                                                 Function(f, p) New With {f, p, .parte = If(p.importe = 0, 0D, p.importe / pagadoPorFactura(f.id))}).Join(lstFacturaLineaVendedor,
                                                                                      Function(a) a.f.id,
                                                                                      Function(fl) fl.factura_id,
                                                                                      Function(a, fl) New With {a.f, a.p, a.parte, fl}).GroupBy(Function(a) New With {Key a.p.forma_pago_id, Key a.p.PagoCtaCte.cuotas},
                                                 Function(k, lst) New With {.forma_pago_id = k.forma_pago_id, .cuotas = k.cuotas, .Group = lst}).Select(Function(a) New With {
                                                                                                                           .forma_pago_id = a.Group.First.p.forma_pago_id,
                                                                                                                           .NombreFormaPago = a.Group.First.p.NombreFormaPago & " (" & a.Group.First.p.PagoCtaCte.cuotas & " cuotas)",
                                                                                                                           .importe = a.Group.Sum(Function(x) ((x.fl.cantidad * x.fl.precio) - x.fl.bonificacion) * x.parte),
                                                                                                                           .refinanciado = a.Group.Where(Function(g) g.fl.Servicio.tipo = "REFINANCIACION").Sum(Function(g) ((g.fl.cantidad * g.fl.precio) - g.fl.bonificacion) * g.parte)
                                                                                                                       }).Select(Function(item)
                                                                                                                       ' Groups still split by instalment count, but
                                                                                                                       ' buscarComision returns a fixed percentage for
                                                                                                                       ' MENSUAL and ANUAL, so every group of such a period
                                                                                                                       ' gets the same rate.
                                                                                                                       Return New PagoComsision With {
                                                                                                                           .ID = item.forma_pago_id,
                                                                                                                           .totalFpago = item.importe,
                                                                                                                           .totalRefinanciado = item.refinanciado,
                                                                                                                           .totalAComisionar = item.importe - item.refinanciado,
                                                                                                                           .descripcion = item.NombreFormaPago,
                                                                                                                           .comisionPorcentaje = IIf(InfoParaMostrar.PasoCorte, buscarComision(True, item.forma_pago_id, periodo), comApagarDefault),
                                                                                                                           .comisionImporte = ((.totalAComisionar * .comisionPorcentaje) / 100)
                                                                                                                       }
                                                                                                                   End Function).OrderBy(Function(x) x.descripcion).ToList

        End If

        ' The weekly combo pass reloads the invoices and lines for the same range. It then
        ' attaches each line's stock product explicitly before filtering on v_EsCombo.
        If periodo.ToUpper = "SEMANAL" Then
            LstFacturasVendedor = New List(Of factura)
            LstFacturasVendedor = factura.FillListByParameters(ClsVariablesSesion.Instancia.getConn, "", desde, hasta, 0, False, "CLIENTE", Vendedor.id, "AMBOS", False, 0, 0, Nothing, 0, 0, False, 0, 0, Nothing, 0, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            lstFacturaLineaVendedor = New List(Of factura_linea)
            lstFacturaLineaVendedor = factura_linea.FillListByFacturaIDS(LstFacturasVendedor.Select(Function(f) f.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
            Dim lstProductoStkVendedor As New List(Of producto_stk)
            lstProductoStkVendedor = producto_stk.FillListByIds(lstFacturaLineaVendedor.Select(Function(l) l.producto_stk_id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
            ' Matches each line to its loaded stock product by producto_stk_id, so the combo
            ' filter and grouping below read those records.
            For Each FacturaLinea As factura_linea In lstFacturaLineaVendedor
                FacturaLinea.Producto_stk = lstProductoStkVendedor.Find(Function(x) x.id = FacturaLinea.producto_stk_id)
            Next

            ' Combos are grouped by product, with no split across payments and no refinancing
            ' deduction. Example: lines of the same combo with quantities 1 and 2 at 500 each and
            ' no discount give the name "(# 3) " plus the first line's description, and an importe
            ' of 1500.
            LstComboPagoComision = lstFacturaLineaVendedor.Where(Function(fl) fl.Producto_stk.v_EsCombo).
            GroupBy(Function(fl) fl.Producto_stk.producto_id,
                    Function(producto_id, a) New With {producto_id, .Group = a}).
            Select(Function(a) New With {.producto_id = a.Group.First.Producto_stk.producto_id,
                                         .nombreCombo = "(# " & a.Group.Sum(Function(x) x.cantidad) & ") " & a.Group.First.descripcion,
                                         .importe = a.Group.Sum(Function(x) (x.cantidad * x.precio) - x.bonificacion)}).
            Select(Function(item)
                       Return New PagoComsision With {.ID = item.producto_id,
                                                  .totalFpago = item.importe,
                                                  .totalRefinanciado = 0,
                                                  .totalAComisionar = item.importe,
                                                   .descripcion = item.nombreCombo,
                                                   .comisionPorcentaje = IIf(InfoParaMostrar.PasoCorte, buscarComision(False, item.producto_id, periodo), comApagarDefault),
                                                   .comisionImporte = ((.totalAComisionar * .comisionPorcentaje) / 100)}
                   End Function).OrderBy(Function(x) x.descripcion).ToList
        Else
            ' Clears the combo list for non-weekly periods. GenerarOrdenPago then sees an empty
            ' list and adds no combo line.
            LstComboPagoComision = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Decides whether the period's sales reach its threshold. The total counts the salesperson's
    ''' non-refinancing lines plus, when a mobile deposit is paired with exactly one other entity,
    ''' that entity's non-refinancing lines in the same range.
    ''' </summary>
    Private Function pasaCorte(periodo As String, desde As Date, hasta As Date, Vendedor As entidad, lstFacturaLineaVendedor As List(Of factura_linea)) As Boolean
        'Obtenemos la Sumatoria de las FacturaLinea que no son refinanciaciones
        Dim totalVendido As Decimal = lstFacturaLineaVendedor.FindAll(Function(x) x.Servicio.tipo <> "REFINANCIACION").Sum(Function(x) (x.cantidad * x.precio) - x.bonificacion)

        Dim totalFacturadoMovil As Decimal = 0
        'Si el Vendedor tiene asignado movil y es diferente de Vacio
        If Vendedor.lst_DepositoEntidad.Count = 1 Then

            Dim movil As deposito
            movil = Vendedor.lst_DepositoEntidad.First.Deposito
            'Si el movil tiene asignado un deposito y es diferente de Vacio
            If movil.lst_DepositoEntidad.Count = 2 Then
                'El Vendedor no es el cliente del movil solo almacena mercaderia
                Dim clienteMovil As New entidad
                clienteMovil = (From m In movil.lst_DepositoEntidad
                               Where m.entidad_id <> Vendedor.id
                               Select m.Entidad).ToList.First

                Dim lstFacturaCliente As New List(Of factura)
                Dim lstFacturaLineaCliente As New List(Of factura_linea)
                ' Same date range and client role as the salesperson's own invoices, but for the
                ' mobile's client.
                lstFacturaCliente = factura.FillListByParameters(ClsVariablesSesion.Instancia.getConn, "", desde, hasta, 0, False, "CLIENTE", clienteMovil.id, "AMBOS", False, 0, 0, Nothing, 0, 0, False, 0, 0, Nothing, 0, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

                lstFacturaLineaCliente = factura_linea.FillListByFacturaIDS(lstFacturaCliente.Select(Function(f) f.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
                Dim lstFacturaLineaMovil As List(Of factura_linea) = lstFacturaLineaCliente.Where(Function(fl) fl.Servicio.tipo <> "REFINANCIACION").ToList
                totalFacturadoMovil = lstFacturaLineaMovil.Sum(Function(x) (x.cantidad * x.precio) - x.bonificacion)
            End If
        End If

        ' Stored before the period check, so the displayed total is set even for an unknown
        ' period.
        InfoParaMostrar.TotalFacturadoMovil = totalVendido + totalFacturadoMovil

        ' Example: weekly sales of 9000 plus 7000 on the mobile make 16000, which reaches 15000
        ' and returns True. The same 16000 is False for MENSUAL, which needs 100000. Unknown
        ' periods are always False.
        Select Case periodo.ToUpper
            Case "SEMANAL"
                Return IIf((totalVendido + totalFacturadoMovil) >= 15000, True, False)
            Case "MENSUAL"
                Return IIf((totalVendido + totalFacturadoMovil) >= 100000, True, False)
            Case "ANUAL"
                Return IIf((totalVendido + totalFacturadoMovil) >= 780000, True, False)
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Returns the commission percentage for a payment method (forma_pago True) or a combo product
    ''' (False). MENSUAL always gives 2 and ANUAL 3, whatever the ID. Any other period leaves the
    ''' Select without a Return, so the Decimal default of 0 comes back. The table filters compare
    ''' periodo as passed, without ToUpper.
    ''' </summary>
    Private Function buscarComision(forma_pago As Boolean, ID As Integer, periodo As String, Optional cuotas As Integer = 0) As Decimal
        Select Case periodo.ToUpper
            Case "SEMANAL"
                If forma_pago Then
                    Dim LstComision_formaPago As New List(Of comision_forma_pago)
                    ' The whole table is loaded on each call, and this runs once per commission
                    ' line built.
                    LstComision_formaPago = comision_forma_pago.FillList(getConn)
                    If LstComision_formaPago.Where(Function(cfp) cfp.forma_pago_id = ID And cfp.Comision.periodo = periodo).ToList.Count <> 0 Then
                        Dim comisionFormaPago As comision
                        comisionFormaPago = LstComision_formaPago.Where(Function(cfp) cfp.forma_pago_id = ID And cfp.Comision.periodo = periodo).Select(Function(cfp) cfp.Comision).ToList.First
                        ' Only the first matching commission is checked. If its id is 3 and the
                        ' instalment count is 1 to 12, the result is 13. Any other id or count,
                        ' including the 0 the non-weekly path passes, falls through to the stored
                        ' percentage.
                        Select Case comisionFormaPago.id
                            Case 3
                                If cuotas > 0 And cuotas <= 12 Then
                                    Return 13
                                End If
                        End Select
                        Return LstComision_formaPago.Where(Function(cfp) cfp.forma_pago_id = ID And cfp.Comision.periodo = periodo).Select(Function(cfp) cfp.Comision).ToList.First.porcentaje
                    Else
                        Return 0
                    End If

                Else
                    ' Combo products take the first matching commission's stored percentage, or 0
                    ' when none matches.
                    Dim LstListComisionProducto As New List(Of comision_producto)
                    LstListComisionProducto = comision_producto.FillList(getConn)
                    If LstListComisionProducto.Where(Function(cc) cc.producto_id = ID And cc.Comision.periodo = periodo).ToList.Count <> 0 Then
                        Return LstListComisionProducto.Where(Function(cc) cc.producto_id = ID And cc.Comision.periodo = periodo).Select(Function(cc) cc.Comision).ToList.First.porcentaje
                    Else
                        Return 0
                    End If

                End If
            Case "MENSUAL"
                Return 2
            Case "ANUAL"
                Return 3
        End Select
    End Function
    ''' <summary>
    ''' Registers the entity as a supplier inside its own transaction. This gives the entity the
    ''' supplier record that GenerarOrdenPago later reads as lst_Proveedor.First.
    ''' </summary>
    Public Sub AltaVendedorProveedor(Entidad As entidad)
        IniciarTrn()
        Try
            Dim entidades As New modEntidad.ClsEntidades
            entidades.Entidad = Entidad
            entidades.Proveedor.EstadoFila = "N"
            entidades.Proveedor.razon_social = Entidad.ApeyNom
            ' The document number's text with dots removed: a value rendered as 12.345.678 becomes
            ' 12345678.
            entidades.Proveedor.legajo = Entidad.nro_documento.ToString.Replace(".", "")
            entidades.UpdateProveedor()
            ' Added to the in-memory entity as well, so callers holding it see the new supplier
            ' without reloading.
            Entidad.lst_Proveedor.Add(entidades.Proveedor)
            gettrn.Commit()
        Catch ex As Exception
            gettrn.Rollback()
            ' Rethrows the original exception after the rollback.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Needs CargarListasPagoComision to have filled the lists and Vendedor's entity to have a
    ''' supplier record. It persists the commission invoice and its payment order in one transaction
    ''' and leaves both in Factura and OrdenPago.
    ''' </summary>
    Public Sub GenerarOrdenPago(Vendedor As usuario, totalPago As Decimal)
        IniciarTrn()
        ' The screen's expense lines stay; commission lines left by a failed attempt go.
        Factura.lst_FacturaLinea.RemoveAll(Function(fl) fl.gasto_tipo_id = 0)
        Try
            ' All combo commissions collapse into one line priced at their sum. The description
            ' shows only the first combo's percentage.
            If LstComboPagoComision.Count > 0 Then
                Dim servicioComision As servicio
                servicioComision = ClsEnumerados.Instancia.lstServicio.Find(Function(x) x.tipo = "FACTURA,COMISION" And x.aplicable = "PROVEEDOR")
                ' Resetting makes the lazy getter return a new line, so each Add below gets its
                ' own object instead of the previous one again.
                FacturaLinea = Nothing
                With FacturaLinea
                    .descripcion = servicioComision.detalle & " (" & LstComboPagoComision.First.comisionPorcentaje & "%)"
                    .precio = LstComboPagoComision.Sum(Function(x) x.comisionImporte)
                    .cantidad = 1
                    .servicio_id = servicioComision.id
                End With
                Factura.lst_FacturaLinea.Add(FacturaLinea)
            End If
            ' Lines with zero commission are skipped. The service is the one whose observacion
            ' equals the payment method id as text; for example, ID 4 matches "4".
            For Each fp In LstFormaPagoComision.FindAll(Function(x) x.comisionImporte > 0)
                FacturaLinea = Nothing
                With FacturaLinea
                    .servicio_id = ClsEnumerados.Instancia.lstServicio.Find(Function(x) x.observacion = fp.ID.ToString).id
                    .descripcion = fp.descripcion & " (" & fp.comisionPorcentaje & "%)"
                    .precio = fp.comisionImporte
                    .cantidad = 1
                End With
                Factura.lst_FacturaLinea.Add(FacturaLinea)
            Next

            With Factura
                .EstadoFila = "N"
                .entidad_id = Vendedor.entidad_id
                .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                .usuario_id = CType(ClsVariablesSesion.Instancia.Usuario, entidad).id
                .tipo = "B"
                .tipo_factura = "COMPRA"
                .conciliado = True
                ' Built from the branch number and ReturnLastNroEntidad joined by a dash, passed
                ' through CerosAIzq with widths 4 and 8.
                .nro_factura = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True) & "-" & FuncUtiles.CerosAIzq(Factura.ReturnLastNroEntidad(), 8, "0", True)
                .fecha = FechaHoy
            End With

            Dim Fcc As New ClsFacturaCompraCantidad
            Fcc.Factura = Factura
            ' Factura is read back from Fcc, so the number and total used below come from the
            ' object Fcc holds after persisting.
            Fcc.PersistirFacturaCompra(False, 0, Nothing, False, 1)
            Factura = Fcc.Factura
            Dim pagos As New ClsPagosProveedores
            ' Loads the supplier's payables due up to one year ahead and selects only those whose
            ' comprobante matches the new invoice number.
            pagos.FillCuentasApagar(Vendedor.Entidad.lst_Proveedor.First, FechaHoy.AddYears(1))
            pagos.lstLibroDiarioSeleccionados = pagos.lstLibroDiario.FindAll(Function(x) x.comprobante = Factura.nro_factura)
            ' Paying more than the invoice adds an advance for the difference. Example: an invoice
            ' of 500 paid with 650 adds an entry with haber 150 on the account of the first
            ' supplier ANTICIPO payment method.
            If totalPago > Factura.v_TotalFactura Then
                Dim AnticipoChilli As New libro_diario
                AnticipoChilli.comprobante = "Anticipo por liquidacion de comisión"
                AnticipoChilli.haber = totalPago - Factura.v_TotalFactura
                AnticipoChilli.vencimiento = FechaHoy

                Dim cuentaAnticipo As New cuenta
                cuentaAnticipo = (From fp As forma_pago In ClsEnumerados.Instancia.Formas_Pago
                                 Where fp.tipo = "ANTICIPO" And fp.aplicable.ToUpper.Contains("PROVEEDOR")).Select(Function(fp) fp.Cuenta).First

                With AnticipoChilli
                    .cuenta_id = cuentaAnticipo.id
                    .moneda_id = cuentaAnticipo.moneda_id
                    .conciliado = True
                End With

                pagos.lstLibroDiarioSeleccionados.Add(AnticipoChilli)

            ElseIf totalPago < Factura.v_TotalFactura Then
                ' Paying less reduces the first selected entry's haber to the amount paid. For
                ' example, 300 against a 500 invoice sets haber to 300. An equal amount leaves the
                ' selection as loaded.
                pagos.lstLibroDiarioSeleccionados.First.haber = totalPago
            End If

            With pagos.OrdenPago
                .proveedor_id = Vendedor.Entidad.lst_Proveedor.First.id
                .Proveedor = Vendedor.Entidad.lst_Proveedor.First
                .nro_orden = FuncUtiles.CerosAIzq(pagos.OrdenPago.ReturnLastNro(), 8, 0, True)
                .fechahora = FechaHoy
            End With

            ' The order is persisted through pagos, and the commit below covers it together with
            ' the invoice saved above.
            pagos.PresistirOrdenPago(False)
            OrdenPago = pagos.OrdenPago

            gettrn.Commit()
        Catch ex As Exception
            gettrn.Rollback()
            ' After the rollback, callers receive a new exception carrying only the original
            ' message, not its type.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The percentages the user changed in this payment are stored on the period's commission
    ''' tied to the payment method or product, the one buscarComision reads, so the next search of
    ''' the period offers them. Lines left as offered write nothing.
    ''' </summary>
    Public Sub ActualizarComisiones(periodo As String)
        ' Both tables are read before the transaction opens, and their commission objects are the
        ' ones updated below.
        Dim porFormaPago = comision_forma_pago.FillList(getConn)
        Dim porProducto = comision_producto.FillList(getConn)
        IniciarTrn()
        Try
            ' Only lines whose percentage the user changed are written. Every commission row
            ' matching the method and period is updated, if there are several.
            For Each fp In LstFormaPagoComision.FindAll(Function(x) x.porcentajeEditado)
                For Each cfp In porFormaPago.Where(Function(c) c.forma_pago_id = fp.ID And c.Comision.periodo = periodo)
                    cfp.Comision.porcentaje = fp.comisionPorcentaje
                    cfp.Comision.Update(getConn, gettrn)
                Next
            Next
            ' After a non-weekly load this list reads as empty, so only payment-method percentages
            ' are written for those periods.
            For Each combo In LstComboPagoComision.FindAll(Function(x) x.porcentajeEditado)
                For Each cp In porProducto.Where(Function(c) c.producto_id = combo.ID And c.Comision.periodo = periodo)
                    cp.Comision.porcentaje = combo.comisionPorcentaje
                    cp.Comision.Update(getConn, gettrn)
                Next
            Next
            gettrn.Commit()
        Catch ex As Exception
            gettrn.Rollback()
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

End Class
