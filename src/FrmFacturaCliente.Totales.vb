' Keeps an invoice's order total, payment total and the difference between them up to date on
' screen, makes sure payments carry their full details, and saves the payments alone.
' CalcularTotalFactura and CalcularTotalPago write the shared fields Total, TotalPedido,
' TotalPromo, TotalPromoEsp, TotalIntereses and TotalPago, and both finish through
' CalcularDiferencia, which compares TotalPago with TotalPedido. Interest from CTA CTE payments
' flows from CalcularTotalPago into TotalIntereses and, through a call to CalcularTotalFactura,
' into the order total. The save handler persists only when that difference is zero and
' ControlarPagos returns True, and it wraps lot and payment persistence in one transaction.
Imports modEntities
Imports modPermisos
Imports modTesoreria

Partial Public Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the order total as the invoice total plus financing interest, refreshes the
    ''' promotion and product labels, and splits the amount again per instalment. It only reads
    ''' TotalIntereses, which CalcularTotalPago sets.
    ''' </summary>
    Private Function CalcularTotalFactura() As Decimal
        ' Sums the discount of every line tied to a promotion line.
        Me.TotalPromo = Cls.Factura.lst_FacturaLinea.Where(Function(l) l.promocion_linea_id <> 0).ToList.Sum(Function(x) x.bonificacion)

        ' Takes the special subset: promotion lines with neither an order nor a stock product.
        ' ControlarPromociones subtracts it from TotalPromo, so these discounts are left out of
        ' the percentage check.
        Me.TotalPromoEsp = Cls.Factura.lst_FacturaLinea.Where(Function(l) l.promocion_linea_id <> 0 And l.orden_id = 0 And l.producto_stk_id = 0).ToList.Sum(Function(x) x.bonificacion)

        lblPromocion.Text = String.Format("Promoción: {0:c}", TotalPromo)
        ' Interest is added on top of the invoice total, so TotalPedido, which CalcularDiferencia
        ' compares with the payments, includes financing; 1000 of invoice plus 200 of interest
        ' gives 1200.
        Total = Cls.Factura.v_TotalFactura
        Total += TotalIntereses
        lblTotalFactura.Text = String.Format("Total: {0:c}", Total)
        TotalPedido = Total
        Me.CalcularDiferencia()

        ' Free lines of percentage promotions get their discount recomputed from the total before
        ' the general discount, so 2000 at 10 percent gives 200. This runs after TotalPromo was
        ' summed above, so a changed discount shows in TotalPromo only on the next call.
        For Each lin In (From Laux In Cls.Factura.lst_FacturaLinea
                         Where Laux.promocion_linea_id > 0 And Laux.precio = 0).ToList
            If lin.Promocion_linea.tipo = "PORCENTAJE" Then
                lin.bonificacion = Cls.Factura.v_TotSinBonifGral * lin.Promocion_linea.descuento / 100

            End If
        Next

        ' Counts units, not lines, and only on lines with a stock product, so promotion-only lines
        ' are not counted.
        lblCantProductos.Text = "Productos: " & Cls.Factura.lst_FacturaLinea.Where(Function(l) l.producto_stk_id > 0).Sum(Function(l) l.cantidad)

        ' With zero instalments the amount field keeps its value. The split uses v_TotalFactura,
        ' not Total, so interest is not spread over the instalments; 1000 over 3 instalments gives
        ' 333.33.
        If nudCuotas.Value > 0 Then
            txtMonto.Text = Math.Round(Cls.Factura.v_TotalFactura / nudCuotas.Value, 2)
            Me.MostrarMontoMoneda()
            Me.CalcularImportePago()
        End If


        Return Total
    End Function

    ''' <summary>
    ''' Adds up every payment, collects the interest of CTA CTE payments, then updates the
    ''' difference. The interest is reset first so repeated calls do not accumulate it.
    ''' </summary>
    Private Function CalcularTotalPago() As Decimal

        Me.TotalIntereses = 0
        Dim TotalPago As Decimal
        For Each pay As pago In Cls.Factura.lst_Pago
            TotalPago += pay.v_total
            ' Interest is the part of the payment total above its peso amount, so v_total 1200
            ' with ImportePesos 1000 adds 200. CalcularTotalFactura runs inside the loop so the
            ' order total picks up the interest counted so far.
            If pay.Forma_pago.tipo.Contains("CTA CTE") AndAlso pay.PagoCtaCte.interes > 0 Then
                Me.TotalIntereses += pay.v_total - pay.ImportePesos
                Me.CalcularTotalFactura()

            End If
        Next

        lblFinanciacion.Text = String.Format("Financiación: {0:c}", Me.TotalIntereses)
        lblTotalPago.Text = String.Format("Total Pesos: {0:c}", TotalPago)

        ' The local variable shadows the field of the same name, so Me. is needed to store the
        ' result where CalcularDiferencia reads it.
        Me.TotalPago = TotalPago
        Me.CalcularDiferencia()

        Return TotalPago

    End Function

    ''' <summary>
    ''' Multiplies the instalment count by the typed amount and labels it as financing for a CTA CTE
    ''' payment form, or as the final price otherwise. With an empty amount the result is 0 and the
    ''' label is left alone; a non-numeric amount fails the implicit conversion to Decimal. Here the
    ''' type must equal CTA CTE exactly, while CalcularTotalPago accepts any type that contains it.
    ''' </summary>
    Protected Function CalcularPrecioFinal() As Decimal
        'Detectar CTACTE

        Dim precio_final As Decimal
        Dim Fp As forma_pago
        Fp = cbxFormaPago.SelectedItem
        If txtMonto.Text <> "" Then
            ' For example, 3 instalments of 333.33 give 999.99.
            precio_final = nudCuotas.Value * txtMonto.Text

            If Fp IsNot Nothing AndAlso Fp.tipo = "CTA CTE" Then
                lblTotalCuotas.Text = String.Format("Financiación: {0:c}", precio_final)
            Else
                lblTotalCuotas.Text = String.Format("Precio Final: {0:c}", precio_final)
            End If
        End If
        Me.MostrarMontoMoneda()
        Return Math.Round(precio_final, 2)
    End Function

    ''' <summary>
    ''' Both totals are rounded to cents before subtracting, so amounts below a cent never show as a
    ''' difference: 1000.004 paid against 999.996 ordered gives 1000.00 - 1000.00 = 0. The save
    ''' handler requires this result to be exactly 0.
    ''' </summary>
    Protected Function CalcularDiferencia() As Decimal
        Diferencia = Math.Round(TotalPago, 2) - Math.Round(TotalPedido, 2)
        ' Formatted with the es-AR culture whatever the current culture is, whereas the other
        ' labels use the current culture's currency format.
        lblDiferencia.Text = "Diferencia: " & Diferencia.ToString("C2", New System.Globalization.CultureInfo("es-AR"))
        If Math.Round(Diferencia, 2) = 0 Then
            lblDiferencia.ForeColor = Color.LightGreen
        Else
            lblDiferencia.ForeColor = Color.IndianRed
        End If
        Return Math.Round(Diferencia, 2)
    End Function

    ''' <summary>
    ''' Checks the promotion discount, minus the special subset, against the total before that
    ''' discount; with Total 900, TotalPromo 150 and TotalPromoEsp 50 it passes 1000 and 100. It
    ''' reads fields set by CalcularTotalFactura, so that method must run first.
    ''' </summary>
    Private Function ControlarPromociones() As Boolean

        Dim Pc As New ClsPromocion
        Return Pc.ControlarPorcentaje(Total + TotalPromo - TotalPromoEsp, TotalPromo - TotalPromoEsp, "IMPORTE")

    End Function

    ''' <summary>
    ''' Opens the payment dialog for each payment with incomplete details and returns False if the
    ''' user cancels any of them. Receipts of type X skip every check. The card and cheque groups
    ''' return False even when every dialog is accepted, so the save stops and must be started
    ''' again, which runs all checks again; the cash and retention groups carry on once their
    ''' dialogs are accepted.
    ''' </summary>
    Private Function ControlarPagos(ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        If cbxTipo.Text <> "X" Then
            If Cls.Factura.v_isHavePagoTarjeta AndAlso Not Cls.Factura.v_isHaveCompleteDataPagoTarjeta Then
                For Each pag In (From Paux In Cls.Factura.lst_Pago
                                 Where Paux.Forma_pago.nombre.ToLower.Contains("tarjeta") And (Paux.PagoTarjeta.Lote_ Is Nothing Or Paux.PagoTarjeta.cupon = 0)).ToList

                    ' Uses the pre-invoice's customer when it has an id, otherwise the invoice's
                    ' customer; IIf evaluates both arguments in either case.
                    Dim FpagoFrm As FrmPago = CType(ClsPermisos.loadForm((New FrmPago(ClsVariablesSesion.Instancia,
                                                          pag,
                                                          False,
                                                          0,
                                                          Nothing,
                                                          False, False, Nothing, True, IIf(CType(Cls.Prefactura.Cliente, entidad).id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente), False, Nothing)), False), FrmPago)
                    ' For a pre-invoice the reconciliation flag comes from the payment forms: any
                    ' SI wins over any NO, and with neither the flag is left unset.
                    If Cls.Factura.v_isPreFactura Then
                        If Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "SI") Then
                            FpagoFrm.Conciliado = True
                        ElseIf Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "NO") Then
                            FpagoFrm.Conciliado = False
                        Else
                            FpagoFrm.Conciliado = Nothing
                        End If
                    Else
                        FpagoFrm.Conciliado = Cls.Factura.conciliado
                    End If
                    ' Tells the dialog the document type, with VENTA shown as FACTURA.
                    If Cls.Factura.tipo_factura = "VENTA" Then
                        FpagoFrm.ComprobanteFormaPago = "FACTURA"
                    Else
                        FpagoFrm.ComprobanteFormaPago = Cls.Factura.tipo_factura
                    End If

                    ' Cleared so the form can be shown modally, which Windows Forms does not allow
                    ' for an MDI child.
                    FpagoFrm.MdiParent = Nothing
                    If FpagoFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Refreshes the bound payment list with the edited values; the list's
                        ' shape does not change.
                        bgsPagos.ResetBindings(False)
                    Else
                        Return False
                    End If
                Next
                Return False
            End If

            'Controlar pagos sin datos de la forma de pago completos

            If Cls.Factura.lst_Pago.Exists(Function(x)
                                               ' The uppercase comparison covers only the plain
                                               ' third-party cheque type; the e-cheque type must
                                               ' match exactly.
                                               Return (x.Forma_pago.tipo.ToUpper = "CHEQUE TERCERO" OrElse x.Forma_pago.tipo = "E-CHEQ CHEQUE TERCERO") AndAlso
                                                   (Not x.ChequeMovimiento.Cheque.vDatosCargados)
                                           End Function) Then

                For Each pag In (From Paux In Cls.Factura.lst_Pago
                                 Where (Paux.Forma_pago.tipo.ToUpper = "CHEQUE TERCERO" OrElse Paux.Forma_pago.tipo = "E-CHEQ CHEQUE TERCERO") And
                                 Not Paux.ChequeMovimiento.Cheque.vDatosCargados
                                 ).ToList

                    Dim FpagoFrm As FrmPago = CType(ClsPermisos.loadForm((New FrmPago(ClsVariablesSesion.Instancia,
                                                      pag,
                                                      False,
                                                      0,
                                                      Nothing,
                                                      False, False, Nothing, True,
                                                      IIf(CType(Cls.Prefactura.Cliente, entidad).id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente), False, Nothing)), False), FrmPago)
                    If Cls.Factura.v_isPreFactura Then
                        If Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "SI") Then
                            FpagoFrm.Conciliado = True
                        ElseIf Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "NO") Then
                            FpagoFrm.Conciliado = False
                        Else
                            FpagoFrm.Conciliado = Nothing
                        End If
                    Else
                        FpagoFrm.Conciliado = Cls.Factura.conciliado
                    End If
                    If Cls.Factura.tipo_factura = "VENTA" Then
                        FpagoFrm.ComprobanteFormaPago = "FACTURA"
                    Else
                        FpagoFrm.ComprobanteFormaPago = Cls.Factura.tipo_factura
                    End If

                    FpagoFrm.MdiParent = Nothing
                    If FpagoFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        bgsPagos.ResetBindings(False)
                    Else
                        Return False
                    End If
                Next
                Return False
            End If

            ' Foreign-currency cash payments must list banknotes whose denominations add up to the
            ' amount; bills of 100, 100 and 50 against an amount of 300 open the dialog.
            For Each pag In (From Paux In Cls.Factura.lst_Pago
                             Where Paux.Forma_pago.tipo.ToLower.Contains("efectivo") And Paux.Forma_pago.moneda_id <> 1)


                If pag.v_lst_Billete.Sum(Function(x) x.denominacion) <> pag.importe Then

                    Dim FpagoFrm As FrmPago = CType(ClsPermisos.loadForm((New FrmPago(ClsVariablesSesion.Instancia,
                                                      pag,
                                                      False,
                                                      0,
                                                      Nothing,
                                                      False, False, Nothing, True, IIf(CType(Cls.Prefactura.Cliente, entidad).id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente), False, Nothing)), False), FrmPago)
                    If Cls.Factura.v_isPreFactura Then
                        If Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "SI") Then
                            FpagoFrm.Conciliado = True
                        ElseIf Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "NO") Then
                            FpagoFrm.Conciliado = False
                        Else
                            FpagoFrm.Conciliado = Nothing
                        End If
                    Else
                        FpagoFrm.Conciliado = Cls.Factura.conciliado
                    End If
                    If Cls.Factura.tipo_factura = "VENTA" Then
                        FpagoFrm.ComprobanteFormaPago = "FACTURA"
                    Else
                        FpagoFrm.ComprobanteFormaPago = Cls.Factura.tipo_factura
                    End If
                    FpagoFrm.MdiParent = Nothing
                    If FpagoFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        bgsPagos.ResetBindings(False)
                    Else
                        Return False
                    End If
                End If


            Next

            'Controlar los pagos por retencion
            For Each pag In (From Paux In Cls.Factura.lst_Pago
                             Where Paux.Forma_pago.tipo.ToLower = "retencion")
                With pag.PagoRetencion
                    ' A retention counts as incomplete without a number, a retention type or a net
                    ' amount; Or evaluates all three conditions.
                    If .nro_retencion.Trim.Length = 0 Or .Retencion.id = 0 Or .importe_neto = 0 Then
                        Dim FpagoFrm As FrmPago = CType(ClsPermisos.loadForm((New FrmPago(ClsVariablesSesion.Instancia,
                                                      pag,
                                                      False,
                                                      0,
                                                      Nothing,
                                                      False, False, Nothing, True, IIf(CType(Cls.Prefactura.Cliente, entidad).id > 0, Cls.Prefactura.Cliente, Cls.Factura.Cliente), False, Nothing)), False), FrmPago)
                        If Cls.Factura.v_isPreFactura Then
                            If Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "SI") Then
                                FpagoFrm.Conciliado = True
                            ElseIf Cls.Factura.lst_Pago.Exists(Function(x) x.Forma_pago.operacion_conciliada.ToUpper() = "NO") Then
                                FpagoFrm.Conciliado = False
                            Else
                                FpagoFrm.Conciliado = Nothing
                            End If
                        Else
                            FpagoFrm.Conciliado = Cls.Factura.conciliado
                        End If
                        If Cls.Factura.tipo_factura = "VENTA" Then
                            FpagoFrm.ComprobanteFormaPago = "FACTURA"
                        Else
                            FpagoFrm.ComprobanteFormaPago = Cls.Factura.tipo_factura
                        End If

                        FpagoFrm.MdiParent = Nothing
                        If FpagoFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            bgsPagos.ResetBindings(False)
                        Else
                            Return False
                        End If
                    End If
                End With


            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves only the invoice's payments, once field validation, a zero difference and
    ''' ControlarPagos have all passed; AndAlso keeps the payment dialogs from opening unless the
    ''' first two pass.
    ''' </summary>
    Sub btnGuardarSoloPagos_Click(sender As Object, e As EventArgs)

        Dim hecho As Boolean = False
        If Me.ValidateChildren = True AndAlso Me.CalcularDiferencia = 0 AndAlso Me.ControlarPagos(sender, e) Then
            Cls.IniciarTrn()
            ' Card payments still without a lot are collected before persisting, because
            ' PersistirLotesTarjetas can give them lot ids that the rollback below has to clear.
            Dim sinLote = Cls.Factura.lst_Pago.FindAll(Function(x) x.Forma_pago IsNot Nothing AndAlso x.Forma_pago.tipo.ToLower.Contains("tarjeta") AndAlso x.PagoTarjeta.lote_id = 0)

            Try
                Cls.PersistirLotesTarjetas()
                Cls.PersistirFacturaSoloPagos()
                Cls.gettrn.Commit()
                ' Set only after the commit, so the caller sees OK only when both the lots and the
                ' payments are stored.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                hecho = True

            Catch ex As Exception
                ' Any failure rolls back both the lots and the payments, so the payments lose
                ' the ids of the lots just rolled back.
                Cls.gettrn.Rollback()
                sinLote.ForEach(Sub(x) x.PagoTarjeta.lote_id = 0)
                MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbCrLf & ex.Message)
            End Try

            ' On failure the form stays open with its data, so the user can correct it and save
            ' again.
            If hecho Then
                MessageBox.Show("¡Alta exitosa!" & vbCrLf &
                            "Los datos fueron dados de alta con exito",
                            My.Resources.Resources.ATENCION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub

End Class
