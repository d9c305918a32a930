Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones

Namespace Global.modVentas

    ''' <summary>
    ''' Sales documents: the invoice (or credit note) being made, its lines and payments, and what
    ''' posting them takes (payments, taxes, the ledger). Writes go through the session's connection
    ''' and transaction and leave commit and rollback to the caller, unless a method says otherwise.
    ''' </summary>
    Public Class ClsFacturaVta
        Inherits ClsMain

        Private _Factura As factura
        ''' <summary>The document being made (a new empty invoice until one is set).</summary>
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then _Factura = New factura
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        Private _Prefactura As prefactura
        Public Property Prefactura As prefactura
            Get
                If _Prefactura Is Nothing Then _Prefactura = New prefactura
                Return _Prefactura
            End Get
            Set(value As prefactura)
                _Prefactura = value
            End Set
        End Property

        Private _FacturaLinea As factura_linea
        ''' <summary>The line being edited.</summary>
        Public Property FacturaLinea As factura_linea
            Get
                If _FacturaLinea Is Nothing Then _FacturaLinea = New factura_linea
                Return _FacturaLinea
            End Get
            Set(value As factura_linea)
                _FacturaLinea = value
            End Set
        End Property

        Private _Pago As pago
        ''' <summary>The payment being edited.</summary>
        Public Property Pago As pago
            Get
                If _Pago Is Nothing Then _Pago = New pago
                Return _Pago
            End Get
            Set(value As pago)
                _Pago = value
            End Set
        End Property

        Private _PromocionLinea As promocion_linea
        Public Property PromocionLinea As promocion_linea
            Get
                If _PromocionLinea Is Nothing Then _PromocionLinea = New promocion_linea
                Return _PromocionLinea
            End Get
            Set(value As promocion_linea)
                _PromocionLinea = value
            End Set
        End Property

        Private _FacturaDeNota As factura
        ''' <summary>The invoice a credit note is made from, as it was.</summary>
        Public Property FacturaDeNota As factura
            Get
                If _FacturaDeNota Is Nothing Then _FacturaDeNota = New factura
                Return _FacturaDeNota
            End Get
            Set(value As factura)
                _FacturaDeNota = value
            End Set
        End Property

        Private _FiscalLote As fiscal_lote
        ''' <summary>The lot of fiscal-printer tickets the invoice goes in.</summary>
        Public Property FiscalLote As fiscal_lote
            Get
                If _FiscalLote Is Nothing Then _FiscalLote = New fiscal_lote
                Return _FiscalLote
            End Get
            Set(value As fiscal_lote)
                _FiscalLote = value
            End Set
        End Property

        Private _lst_Producto_stk As List(Of producto_stk)
        ''' <summary>The stock units chosen for the document.</summary>
        Public Property lst_Producto_stk As List(Of producto_stk)
            Get
                If _lst_Producto_stk Is Nothing Then _lst_Producto_stk = New List(Of producto_stk)
                Return _lst_Producto_stk
            End Get
            Set(value As List(Of producto_stk))
                _lst_Producto_stk = value
            End Set
        End Property

        Private _lst_PromocionesSeleccionada As List(Of promocion_linea)
        Public Property lst_PromocionesSeleccionada As List(Of promocion_linea)
            Get
                If _lst_PromocionesSeleccionada Is Nothing Then _lst_PromocionesSeleccionada = New List(Of promocion_linea)
                Return _lst_PromocionesSeleccionada
            End Get
            Set(value As List(Of promocion_linea))
                _lst_PromocionesSeleccionada = value
            End Set
        End Property

        Private _lstNCAnticipos As List(Of factura)
        ''' <summary>The credit notes of advances the client has, to pay with.</summary>
        Public Property lstNCAnticipos As List(Of factura)
            Get
                If _lstNCAnticipos Is Nothing Then _lstNCAnticipos = New List(Of factura)
                Return _lstNCAnticipos
            End Get
            Set(value As List(Of factura))
                _lstNCAnticipos = value
            End Set
        End Property

        ''' <summary>The deposit (seña) service: the one the parameter SERVICIO SENA names.</summary>
        Public ReadOnly Property ServicioSenia As servicio
            Get
                Return ClsDatos.PorId(Of servicio)("servicio", CInt(Val(parametro.GetValor("SERVICIO SENA", "0", "Id del servicio con que se cobran las señas"))))
            End Get
        End Property

        ''' <summary>
        ''' Works out the document's VAT by rate from its lines (those not marked "D"); with
        ''' persistir, stores it in place of what it had.
        ''' </summary>
        Public Shared Sub RecalcularImpuestos(f As factura, Optional persistir As Boolean = False)
            f.lst_FacturaImpuesto = (From l In f.lst_FacturaLinea Where l.EstadoFila <> "D" AndAlso l.iva <> 0
                                     Group l By l.iva Into Group
                                     Select New factura_impuesto With {.factura_id = f.id, .descripcion = "IVA " & iva.ToString("0.##") & "%", .alicuota = iva,
                                                                       .base_imponible = Group.Sum(Function(x) x.v_Subtotal), .importe = Group.Sum(Function(x) x.vImporteIva)}).ToList
            If persistir Then
                Dim s = ClsVariablesSesion.Instancia
                ClsDatos.Ejecutar("DELETE FROM factura_impuesto WHERE factura_id = @p0", s.getConn, s.getTrn, f.id)
                For Each i In f.lst_FacturaImpuesto
                    i.factura_id = f.id
                    i.Insert(s.getConn, s.getTrn)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Stores the document's payments with their card, cheque or instalment data, tied to the
        ''' document and its process.
        ''' </summary>
        Public Sub PersistirPagos()
            For Each p As pago In Factura.lst_Pago
                p.factura_id = Factura.id
                p.Factura = Factura
                p.Insert(getConn, gettrn)
                Dim tipo = If(p.Forma_pago Is Nothing, "", p.Forma_pago.tipo.ToLower)
                If tipo.Contains("tarjeta") Then
                    p.PagoTarjeta.pago_id = p.id
                    p.PagoTarjeta.Insert(getConn, gettrn)
                ElseIf tipo.Contains("cheque") Then
                    With p.ChequeMovimiento
                        .Cheque.pago_id = p.id
                        .cheque_id = .Cheque.Insert(getConn, gettrn)
                        .pago_id = p.id
                        .Insert(getConn, gettrn)
                    End With
                ElseIf tipo.Contains("cta cte") AndAlso p.PagoCtaCte IsNot Nothing Then
                    p.PagoCtaCte.pago_id = p.id
                    p.PagoCtaCte.proceso_id = Factura.proceso_id
                    p.PagoCtaCte.Insert(getConn, gettrn)
                End If
                ' A payment credited to an account (the QR order) keeps the service's reference.
                If p.PagoCuenta.nro_referencia <> "" Then
                    p.PagoCuenta.pago_id = p.id
                    p.PagoCuenta.id = ClsDatos.Insertar(p.PagoCuenta, "pago_cuenta", getConn, gettrn)
                End If
            Next
        End Sub

        ''' <summary>The session, for the posting calls.</summary>
        Private ReadOnly Property Sesion As ClsVariablesSesion
            Get
                Return ClsVariablesSesion.Instancia
            End Get
        End Property

        ''' <summary>Posts the document's entry in currency 1 and in each currency its payments are in.</summary>
        Private Sub Asentar(f As factura)
            For Each m In {1}.Concat(f.lst_Pago.Where(Function(p) p.Forma_pago IsNot Nothing).Select(Function(p) p.Forma_pago.Moneda.id)).Distinct
                ClsVentaContable.VentaContable(f, New moneda(m), Sesion)
            Next
        End Sub

        ''' <summary>Posts the invoice's entry again (its process's lines replaced), with its VAT worked out again.</summary>
        Public Sub ReAsiento()
            If Factura.proceso_id = 0 Then Throw New Exception("La factura " & Factura.nro_factura & " no tiene proceso contable.")
            ClsDatos.Ejecutar("DELETE FROM libro_diario WHERE proceso_id = @p0", getConn, gettrn, Factura.proceso_id)
            RecalcularImpuestos(Factura, True)
            Asentar(Factura)
        End Sub

        ''' <summary>Saves the header of the invoice.</summary>
        Public Sub PersistirEncabFactura()
            Factura.Update(getConn, gettrn)
        End Sub

        ''' <summary>Saves the header of the invoice and logs it.</summary>
        Public Sub ActualizarFactura()
            IniciarTrn()
            Try
                Factura.Update(getConn, gettrn)
                Dim l As New log("ACTUALIZACION FACTURA", "factura", Factura.id, String.Format("Factura {0} {1}: tipo {0}, fecha {2:d}, vendedor {3}.", Factura.tipo, Factura.nro_factura, Factura.fecha, Factura.usuario_id))
                l.Insert(getConn, gettrn)
                gettrn.Commit()
            Catch ex As Exception
                gettrn.Rollback()
                Throw New Exception(ex.Message)
            End Try
        End Sub

        ''' <summary>The invoice's stock movements take the invoice's seller.</summary>
        Public Sub ActualizarMovimientosFactura()
            ClsDatos.Ejecutar("UPDATE movimiento SET usuario_id = @p0 WHERE factura_id = @p1", getConn, gettrn, Factura.usuario_id, Factura.id)
        End Sub

        ''' <summary>What other processes (receipts, settlements) paid of the invoice's own instalments, less what annulments gave back.</summary>
        Private Function CobrosDeCuotas(f As factura) As Decimal
            Return CDec(ClsDatos.Escalar("SELECT IFNULL(SUM(haber - debe), 0) FROM libro_diario WHERE entidad_id = @p0 AND comprobante = @p1 AND cuota > 0 AND proceso_id <> @p2",
                                         getConn, f.entidad_id, f.nro_factura, f.proceso_id))
        End Function

        ''' <summary>Throws, saying why, where the invoice's payments cannot be changed: annulled, a credit note, or instalments already paid.</summary>
        Public Sub SePuedenModificarPagos(f As factura)
            If f.anulado Then Throw New Exception("La factura está anulada.")
            If f.tipo_factura = "NOTA DE CREDITO" Then Throw New Exception("Es una nota de crédito.")
            If CobrosDeCuotas(f) > 0 Then Throw New Exception("Tiene cuotas cobradas.")
        End Sub

        ''' <summary>True when the document falls in a VAT period already closed (up to the parameter CONCILIACION IVA HASTA).</summary>
        Public Function TieneConciliacionIva(f As factura) As Boolean
            Dim hasta As Date
            Return Date.TryParse(parametro.GetValor("CONCILIACION IVA HASTA", "", "Fecha hasta la que el IVA de ventas está conciliado (dd/mm/aaaa)", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE"), hasta) AndAlso
                   f.fecha <= hasta AndAlso f.lst_FacturaImpuesto.Count > 0
        End Function

        ''' <summary>
        ''' Replaces the invoice's stored payments by those it holds now, and posts its entry again.
        ''' </summary>
        Public Sub PersistirFacturaSoloPagos()
            For Each p In Factura.lst_Pago
                ' Their detail is read before the stored rows go.
                Dim t = p.PagoTarjeta, c = p.PagoCtaCte, ch = p.ChequeMovimiento.Cheque
            Next
            For Each p In pago.FillListByFacturaIds(New List(Of Integer) From {Factura.id}, getConn)
                BorrarPago(p)
            Next
            PersistirPagos()
            ReAsiento()
            Dim l As New log("MODIFICACION PAGOS FACTURA", "factura", Factura.id, "Pagos de la factura " & Factura.nro_factura & ": " &
                             String.Join("; ", Factura.lst_Pago.Select(Function(p) p.NombreFormaPago & " " & p.importe.ToString("N2"))))
            l.Insert(getConn, gettrn)
        End Sub

        Private Sub BorrarPago(p As pago)
            For Each t In {"pago_tarjeta", "pago_ctacte", "cheque_movimiento"}
                ClsDatos.Ejecutar("DELETE FROM " & t & " WHERE pago_id = @p0", getConn, gettrn, p.id)
            Next
            ClsDatos.Ejecutar("DELETE FROM cheque WHERE pago_id = @p0", getConn, gettrn, p.id)
            ClsDatos.Borrar("pago", p.id, getConn, gettrn)
        End Sub

        ''' <summary>Gives each card payment without a lot the lot of its payment method and number (made where missing).</summary>
        Public Sub PersistirLotesTarjetas()
            For Each p In Factura.lst_Pago.Where(Function(x) x.Forma_pago IsNot Nothing AndAlso x.Forma_pago.tipo.ToLower.Contains("tarjeta") AndAlso x.PagoTarjeta.lote_id = 0 AndAlso x.PagoTarjeta.lote <> "")
                Dim l = ClsDatos.Lista(Of lote)("SELECT * FROM lote WHERE forma_pago_id = @p0 AND nro_lote = @p1 ORDER BY id", getConn, p.forma_pago_id, p.PagoTarjeta.lote).FirstOrDefault
                If l Is Nothing Then
                    l = New lote With {.forma_pago_id = p.forma_pago_id, .nro_lote = p.PagoTarjeta.lote, .fecha = FechaHoy}
                    l.Insert(getConn, gettrn)
                End If
                p.PagoTarjeta.lote_id = l.id
            Next
        End Sub

        ''' <summary>
        ''' Deletes the invoice with all it made: its stock movements (the units go back where they
        ''' were), delivery orders, payments, lines, taxes, returns, ledger entry and process; and logs it.
        ''' </summary>
        Public Sub EliminarFactura()
            Dim f = Factura
            Dim unidades = f.lst_FacturaLinea.Where(Function(x) x.producto_stk_id > 0).Select(Function(x) x.producto_stk_id).ToList
            ClsDatos.Ejecutar("DELETE FROM movimiento WHERE factura_id = @p0", getConn, gettrn, f.id)
            For Each u In unidades
                ClsDatos.Ejecutar("UPDATE producto_stk SET vendido = 0 WHERE id = @p0", getConn, gettrn, u)
            Next
            ClsDatos.Ejecutar("DELETE r FROM orden_entrega_retiro_linea r JOIN orden_entrega_linea l ON l.id = r.orden_entrega_linea_id JOIN factura_linea fl ON fl.id = l.factura_linea_id WHERE fl.factura_id = @p0", getConn, gettrn, f.id)
            ClsDatos.Ejecutar("DELETE l FROM orden_entrega_linea l JOIN factura_linea fl ON fl.id = l.factura_linea_id WHERE fl.factura_id = @p0", getConn, gettrn, f.id)
            ClsDatos.Ejecutar("DELETE FROM orden_entrega WHERE entidad_id = @p0 AND nro_factura = @p1 AND NOT EXISTS (SELECT 1 FROM orden_entrega_linea l WHERE l.orden_entrega_id = orden_entrega.id)", getConn, gettrn, f.entidad_id, f.nro_factura)
            For Each p In pago.FillListByFacturaIds(New List(Of Integer) From {f.id}, getConn)
                BorrarPago(p)
            Next
            ClsDatos.Ejecutar("DELETE c FROM cred_deb c JOIN factura_linea l ON l.id = c.cred_deb_linea_id WHERE l.factura_id = @p0", getConn, gettrn, f.id)
            ClsDatos.Ejecutar("DELETE FROM factura_linea WHERE factura_id = @p0", getConn, gettrn, f.id)
            ClsDatos.Ejecutar("DELETE FROM factura_impuesto WHERE factura_id = @p0", getConn, gettrn, f.id)
            ClsDatos.Ejecutar("UPDATE prefactura SET factura_id = 0 WHERE factura_id = @p0", getConn, gettrn, f.id)
            If f.proceso_id > 0 Then
                ClsDatos.Ejecutar("DELETE FROM libro_diario WHERE proceso_id = @p0", getConn, gettrn, f.proceso_id)
                ClsDatos.Borrar("proceso", f.proceso_id, getConn, gettrn)
            End If
            ClsDatos.Borrar("factura", f.id, getConn, gettrn)
            Dim l As New log("ELIMINAR FACTURA", "factura", f.id, String.Format("Eliminación de la factura {0} {1} del {2:d} de {3} por {4:N2}.", f.tipo, f.nro_factura, f.fecha, f.Entidad.AyN, f.v_TotalFactura))
            l.Insert(getConn, gettrn)
        End Sub

        ''' <summary>
        ''' Annuls the invoice, once the user has the permission ANULAR FACTURA and gives the reason:
        ''' a process that reverses its entry, its units back to the depot they were sold from, the
        ''' invoice marked annulled, and a log with the reason; in its own transaction. Refuses
        ''' (with a message, False) an annulled invoice or one with instalments already paid.
        ''' </summary>
        Public Function AnularFacturaControles(f As factura) As Boolean
            Factura = f
            If f.anulado Then
                MessageBox.Show("El comprobante ya está anulado.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            If CobrosDeCuotas(f) > 0 Then
                MessageBox.Show("El comprobante tiene cuotas cobradas: primero deben anularse los recibos.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            If Not modPermisos.ClsPermisos.EstaAutorizadoPara(Sesion.Usuario, "ANULAR FACTURA", True, "PERMISOS", "Anular facturas de venta") Then Return False
            Dim motivo = InputBox("Indique el motivo de la anulación del comprobante " & f.nro_factura & ":", "Anular comprobante").Trim
            If motivo = "" Then Return False
            IniciarTrn()
            Try
                Dim p As New proceso("ANULACION FACTURA VENTA", f.nro_factura, FechaHoy, motivo)
                p.Insert(getConn, gettrn)
                For Each ld In ClsDatos.PorColumna(Of libro_diario)("libro_diario", "proceso_id", f.proceso_id)
                    Dim haber = ld.haber
                    ld.haber = ld.debe
                    ld.debe = haber
                    ld.proceso_id = p.id
                    ld.Insert(getConn, gettrn)
                Next
                Dim ingreso = movimiento_estado.getIdEstado("ANULACION-INGRESO", "INGRESO")
                For Each venta In ClsDatos.Lista(Of movimiento)("SELECT m.* FROM movimiento m JOIN movimiento_estado e ON e.id = m.movimiento_estado_id WHERE m.factura_id = @p0 AND e.tipo = 'EGRESO'", getConn, f.id)
                    Dim u = ClsDatos.PorId(Of producto_stk)("producto_stk", venta.producto_stk_id)
                    If u.isStock Then
                        Dim egreso As New movimiento With {.fechahora = FechaHora, .movimiento_estado_id = movimiento_estado.getIdEstado("EGRESO", "EGRESO"), .producto_stk_id = u.id,
                                                           .deposito_id = u.v_deposito_id, .usuario_id = Sesion.Usuario.id, .factura_id = f.id}
                        egreso.Insert(getConn, gettrn)
                    End If
                    Dim m As New movimiento With {.fechahora = FechaHora, .movimiento_estado_id = ingreso, .producto_stk_id = u.id, .deposito_id = venta.deposito_id,
                                                  .usuario_id = Sesion.Usuario.id, .factura_id = f.id}
                    m.Insert(getConn, gettrn)
                    m.IncrementarSegundos(getConn, gettrn)
                    u.vendido = False
                    u.Update(getConn, gettrn)
                Next
                f.anulado = True
                f.Update(getConn, gettrn)
                Dim l As New log("ANULACION FACTURA", "factura", f.id, String.Format("Anulación de la factura {0} {1}: {2}", f.tipo, f.nro_factura, motivo))
                l.Insert(getConn, gettrn)
                gettrn.Commit()
                Return True
            Catch ex As Exception
                gettrn.Rollback()
                MessageBox.Show("No se pudo anular el comprobante." & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reverses instalment payments that a bank debited (their settlement lines): a process
        ''' that puts each back at the debit of its account, against the account the settlement
        ''' credited (cash where it cannot be told).
        ''' </summary>
        Public Sub RevertirCuotasDebitadas(lst As List(Of libro_diario))
            Dim p As New proceso("REVERSION CUOTA DEBITADA", Factura.nro_factura, FechaHoy, "Reversión de cuotas debitadas de la factura " & Factura.nro_factura)
            p.Insert(getConn, gettrn)
            Dim caja = CInt(parametro.GetValor("CUENTA CAJA", "12001", "Cuenta de las ventas cobradas con una forma de pago sin cuenta propia", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE"))
            For Each ld In lst
                Dim contra = ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE proceso_id = @p0 AND debe > 0 AND cuenta_id <> @p1 ORDER BY id", getConn, ld.proceso_id, ld.cuenta_id).FirstOrDefault
                Dim lineas As New List(Of libro_diario) From {
                    New libro_diario With {.proceso_id = p.id, .entidad_id = ld.entidad_id, .cuenta_id = ld.cuenta_id, .comprobante = ld.comprobante, .cuota = ld.cuota, .cuotas = ld.cuotas,
                                           .vencimiento = ld.vencimiento, .moneda_id = If(ld.moneda_id = 0, 1, ld.moneda_id), .sucursal_id = ld.sucursal_id, .conciliado = ld.conciliado,
                                           .factura_id = ld.factura_id, .forma_pago_id = ld.forma_pago_id, .debe = ld.haber, .haber = ld.debe},
                    New libro_diario With {.proceso_id = p.id, .entidad_id = ld.entidad_id, .cuenta_id = If(contra Is Nothing, caja, contra.cuenta_id), .comprobante = ld.comprobante,
                                           .vencimiento = FechaHoy, .moneda_id = If(ld.moneda_id = 0, 1, ld.moneda_id), .sucursal_id = ld.sucursal_id, .conciliado = ld.conciliado,
                                           .debe = ld.debe, .haber = ld.haber}}
                libro_diario.AsientoContable(lineas, getConn, gettrn)
            Next
            Dim l As New log("REVERSION CUOTA DEBITADA", "factura", Factura.id, "Cuotas revertidas de la factura " & Factura.nro_factura & ": " & String.Join(", ", lst.Select(Function(x) x.cuota_cuotas & " " & x.haber.ToString("N2"))))
            l.Insert(getConn, gettrn)
        End Sub

        ''' <summary>Adds a current-account payment of the whole total in one instalment, due at the month's end.</summary>
        Public Sub CrearPagoCuentaCorriente()
            Dim fp = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.tipo.ToUpper = "CTA CTE")
            If fp Is Nothing Then Throw New Exception("No hay una forma de pago de tipo CTA CTE.")
            Dim pg As New pago With {.forma_pago_id = fp.id, .importe = Factura.v_TotalFactura, .Factura = Factura}
            pg.PagoCtaCte.cuotas = 1
            pg.PagoCtaCte.vencimiento = get_LastDay()
            Factura.lst_Pago.Add(pg)
        End Sub

        ''' <summary>
        ''' The payments of a credit note: the credited invoice's payment methods in its
        ''' proportions (or all on its first one, without porFormaPago), negative, adding up to the
        ''' note's total; conDatos copies their card and instalment terms.
        ''' </summary>
        Public Sub ActualizarPagosCredito(porFormaPago As Boolean, conDatos As Boolean)
            Dim origen = FacturaDeNota.lst_Pago.Where(Function(p) Not p.anulado).ToList
            Dim total = Factura.v_TotalFactura
            Dim totalOrigen = origen.Sum(Function(p) p.importe)
            Factura.lst_Pago = New List(Of pago)
            If origen.Count = 0 OrElse totalOrigen = 0 Then Exit Sub
            If Not porFormaPago Then origen = origen.Take(1).ToList
            Dim resto = total
            For i = 0 To origen.Count - 1
                Dim o = origen(i)
                Dim imp = If(i = origen.Count - 1, resto, Math.Round(total * If(porFormaPago, o.importe / totalOrigen, 1D), 2))
                resto -= imp
                Dim pg As New pago With {.forma_pago_id = o.forma_pago_id, .importe = imp}
                If conDatos Then
                    pg.PagoTarjeta.cuotas = o.PagoTarjeta.cuotas
                    pg.PagoTarjeta.tarjeta_cobro_id = o.PagoTarjeta.tarjeta_cobro_id
                    If o.PagoCtaCte IsNot Nothing Then
                        pg.PagoCtaCte.cuotas = o.PagoCtaCte.cuotas
                        pg.PagoCtaCte.vencimiento = o.PagoCtaCte.vencimiento
                    End If
                End If
                Factura.lst_Pago.Add(pg)
            Next
        End Sub

        ''' <summary>
        ''' Whether a line of an invoice can still be returned on a credit note: some of it left
        ''' to return, and of a kind asked for (services, repair orders, products).
        ''' </summary>
        Public Function LineaDisponibleParaDevolucion(linea As factura_linea, servicios As Boolean, ordenes As Boolean, productos As Boolean) As Boolean
            If linea.v_CantidadRemanente <= 0 Then Return False
            If linea.servicio_id > 0 Then Return servicios
            If linea.orden_id > 0 Then Return ordenes
            Return productos OrElse (linea.producto_id = 0 AndAlso linea.producto_stk_id = 0)
        End Function

        ''' <summary>
        ''' True when the accounts the sale posts to exist (cash, sales, VAT and each payment
        ''' method's); otherwise says which is missing.
        ''' </summary>
        Public Function VerificarConfiguracionCuentaContable(f As factura) As Boolean
            If f Is Nothing Then f = Factura
            Dim faltan As New List(Of String)
            For Each nombre In {"CUENTA CAJA", "CUENTA VENTAS", "CUENTA IVA DEBITO FISCAL"}
                Dim id = CInt(Val(parametro.GetValor(nombre, "0", "", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE")))
                If Not ClsEnumerados.Instancia.Cuentas.Exists(Function(c) c.id = id) Then faltan.Add(nombre)
            Next
            For Each p In f.lst_Pago.Where(Function(x) x.Forma_pago IsNot Nothing AndAlso x.Forma_pago.cuenta_id > 0)
                If Not ClsEnumerados.Instancia.Cuentas.Exists(Function(c) c.id = p.Forma_pago.cuenta_id) Then faltan.Add(p.NombreFormaPago)
            Next
            If faltan.Count = 0 Then Return True
            MessageBox.Show("Falta configurar la cuenta contable de: " & String.Join(", ", faltan.Distinct), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Function

        ''' <summary>A payment with the credit note of an advance (the line's document): its amount, on the method NOTA DE CREDITO.</summary>
        Public Function NotaCreditoDeAnticipo(fl As factura_linea) As pago
            Dim fp = CInt(Val(parametro.GetValor("FORMA PAGO NOTA DE CREDITO", "0", "Forma de pago con que se usan las notas de crédito de anticipos", ClsEnumerados.Acceso.RESTRINGIDO, "VENTA")))
            Return New pago With {.forma_pago_id = fp, .importe = Math.Abs(fl.v_Subtotal + fl.vImporteIva), .Factura = fl.Factura}
        End Function

        ''' <summary>
        ''' Annuls the prefactura: retired, its reserved units back where they were (its movements
        ''' deleted), and logged (as invoiced or as expired, where said).
        ''' </summary>
        Public Sub AnularPrefactura(facturada As Boolean, vencida As Boolean)
            For Each m In Prefactura.lstMovimiento
                m.Delete(getConn, gettrn)
            Next
            Prefactura.baja = True
            Prefactura.Update(getConn, gettrn)
            Dim motivo = If(facturada, "facturada", If(vencida, "vencida", "anulada"))
            Dim l As New log("ANULACION PREVENTA", "prefactura", Prefactura.id, String.Format("Preventa Nro {0} del {1:d} {2} por {3}.", Prefactura.v_PrefijoNro, Prefactura.fecha, motivo, Sesion.Usuario.ApeyNom))
            l.Insert(getConn, gettrn)
        End Sub

        ''' <summary>
        ''' Asks the invoice's new number and, when it is free, gives it to the invoice and its
        ''' ledger lines and logs it, in its own transaction; True when changed.
        ''' </summary>
        Public Function ModificarNroFactura() As Boolean
            Dim anterior = Factura.nro_factura
            Dim nuevo = InputBox("Nuevo número de la factura " & anterior & ":", "Modificar número", anterior).Trim
            If nuevo = "" OrElse nuevo = anterior Then Return False
            Factura.nro_factura = nuevo
            If Factura.nroRepetido Then
                Factura.nro_factura = anterior
                MessageBox.Show("El número " & nuevo & " ya está usado.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            IniciarTrn()
            Try
                Factura.Update(getConn, gettrn)
                ClsDatos.Ejecutar("UPDATE libro_diario SET comprobante = @p0 WHERE entidad_id = @p1 AND comprobante = @p2", getConn, gettrn, nuevo, Factura.entidad_id, anterior)
                Dim l As New log("MODIFICACION NRO FACTURA", "factura", Factura.id, "Factura " & anterior & " -> " & nuevo)
                l.Insert(getConn, gettrn)
                gettrn.Commit()
                Return True
            Catch ex As Exception
                gettrn.Rollback()
                Factura.nro_factura = anterior
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>Asks the invoice's new observation and saves it, logged; True when changed.</summary>
        Public Function ModificarObservacionFactura() As Boolean
            Dim anterior = If(Factura.observacion, "")
            Dim nueva = InputBox("Observación de la factura " & Factura.nro_factura & ":", "Modificar observación", anterior)
            If nueva = anterior Then Return False
            IniciarTrn()
            Try
                Factura.observacion = nueva
                Factura.Update(getConn, gettrn)
                Dim l As New log("MODIFICACION OBSERVACION FACTURA", "factura", Factura.id, "Factura " & Factura.nro_factura & ": " & anterior & " -> " & nueva)
                l.Insert(getConn, gettrn)
                gettrn.Commit()
                Return True
            Catch ex As Exception
                gettrn.Rollback()
                Factura.observacion = anterior
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Changes the stock unit of invoice lines (each line takes the unit at its place in the
        ''' other list): the sale's movements pass to the new unit, which is sold, and the old one
        ''' is free again; in the session's transaction.
        ''' </summary>
        Public Shared Sub PersistirCambioProductoStkFactura(lineas As List(Of factura_linea), unidades As List(Of producto_stk))
            Dim s = ClsVariablesSesion.Instancia
            For i = 0 To Math.Min(lineas.Count, unidades.Count) - 1
                Dim fl = lineas(i), nueva = unidades(i)
                ClsDatos.Ejecutar("UPDATE movimiento SET producto_stk_id = @p0 WHERE factura_id = @p1 AND producto_stk_id = @p2", s.getConn, s.getTrn, nueva.id, fl.factura_id, fl.producto_stk_id)
                ClsDatos.Ejecutar("UPDATE producto_stk SET vendido = 0 WHERE id = @p0", s.getConn, s.getTrn, fl.producto_stk_id)
                ClsDatos.Ejecutar("UPDATE producto_stk SET vendido = 1 WHERE id = @p0", s.getConn, s.getTrn, nueva.id)
                fl.producto_stk_id = nueva.id
                fl.Producto_stk = nueva
                fl.Update(s.getConn, s.getTrn)
            Next
        End Sub

        ''' <summary>
        ''' Interest of sales on the current account: each line bears the rate (percent) of the
        ''' instalment payment, and that payment grows by the interest added.
        ''' </summary>
        Public Sub AplicarInteresesCtaCte()
            Dim pg = Factura.lst_Pago.Find(Function(p) p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.tipo.ToUpper = "CTA CTE" AndAlso p.PagoCtaCte IsNot Nothing)
            AplicarIntereses(pg, If(pg Is Nothing, 0D, pg.PagoCtaCte.interes))
        End Sub

        ''' <summary>The same for a card payment in instalments, at its card's surcharge (porcentaje_tarjeta).</summary>
        Public Sub AplicarInteresesTarjeta()
            Dim pg = Factura.lst_Pago.Find(Function(p) p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.tipo.ToLower.Contains("tarjeta") AndAlso p.PagoTarjeta.porcentaje_tarjeta <> 0)
            If pg IsNot Nothing Then AplicarIntereses(pg, pg.PagoTarjeta.porcentaje_tarjeta)
        End Sub

        Private Sub AplicarIntereses(pg As pago, tasa As Decimal)
            Dim antes = Factura.v_TotalFactura
            For Each l In Factura.lst_FacturaLinea.Where(Function(x) x.EstadoFila <> "D")
                l.interes = Math.Round((l.cantidad * l.precio - l.bonificacion) * tasa / 100, 2)
                l.setAdicional(factura_linea.vNombreAdicPorcInteres, tasa)
            Next
            If pg IsNot Nothing Then pg.importe += Factura.v_TotalFactura - antes
        End Sub

        ''' <summary>Shows the invoice's voucher (without prices, with its CAE, marked as a duplicate, where asked).</summary>
        Public Sub ImprimirReporteComprobanteVenta(sinPrecios As Boolean, conCae As Boolean, duplicado As Boolean)
            Dim r As New Global.base.rptComprobanteVenta(Sesion)
            r.CargarDatos(Factura, sinPrecios, Nothing)
            If conCae AndAlso Factura.v_CAE = "" Then Throw New Exception("El comprobante " & Factura.nro_factura & " no tiene CAE.")
            r.DocumentName = If(duplicado, "DUPLICADO ", "") & Factura.tipo & " " & Factura.nro_factura
            Dim frm As New modReportes.FrmConsultaReports With {.Text = r.DocumentName}
            frm.ReportViewer1.Report = r
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End Sub


        ''' <summary>
        ''' Makes the invoice's payments add up to its total again: the difference goes on its last
        ''' payment, and its payments and entry are stored anew; in its own transaction.
        ''' </summary>
        Public Sub CorregirPagosFactura()
            Dim dif = Factura.v_TotalFactura - Factura.lst_Pago.Where(Function(p) Not p.anulado).Sum(Function(p) p.importe)
            If dif = 0 Then Return
            Factura.lst_Pago.Last(Function(p) Not p.anulado).importe += dif
            IniciarTrn()
            Try
                PersistirFacturaSoloPagos()
                gettrn.Commit()
            Catch
                gettrn.Rollback()
                Throw
            End Try
        End Sub
    End Class

End Namespace
