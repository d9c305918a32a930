' Saves a customer sale or credit note, edits the invoice's customer, and manages customer advance
' payments on the invoice. The save handler validates the form, then fills in missing card and
' cash payment details through FrmPago, and charges Mercado Pago QR and PagoTIC payments before
' any database write. It then persists card lots, the fiscal lot, the prefactura and the invoice
' or credit note in one transaction. On failure it rolls back, clears the ids it assigned in
' memory, and refunds the external payments. The advance handlers add or reprice lines on the
' shared Cls.Factura through Cls.FacturaLinea, then refresh the grid, the totals and the form.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports modComunicacion
Imports modCompras
Imports modCuentas
Imports modEntidad
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modFunciones.FuncUtiles
Imports modPermisos.ClsPermisos
Imports modSiut
Imports modTarjeta
Imports modTesoreria
Imports modVentas
Imports modWebServices
Imports modWebServices.paypertic
Imports modReportes
Imports System.Globalization

Partial Public Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

#Region "Evento de Grilla que no estan asociados a la Clase"

    Private Sub btnBuscarAnticipo_Click(sender As Object, e As EventArgs) Handles btnBuscarAnticipo.Click
    End Sub

    ''' <summary>
    ''' Reloads the invoice's customer by entidad_id and opens the associate editor modally; only a
    ''' Yes result puts the edited customer and its refreshed entity on the invoice.
    ''' </summary>
    Private Sub btnModificarCliente_Click(sender As Object, e As EventArgs) Handles btnModificarCliente.Click
        Dim objCliente As New cliente
        objCliente.FillBycliente(Cls.Factura.entidad_id, ClsVariablesSesion.Instancia.getConn)

        Dim frmModificar As Form = loadForm(New FrmAsociado(objCliente), False)
        frmModificar.MdiParent = Me.MdiParent
        Dim dlgRes As DialogResult = frmModificar.ShowDialog
        If dlgRes = DialogResult.Yes Then
            ' Clears the shared ClsEnumerados instance once the customer edit is confirmed.
            ClsEnumerados.Instancia = Nothing
            Cls.Factura.Cliente = objCliente
            objCliente.Entidad.Refresh()
            Cls.Factura.Entidad = objCliente.Entidad
        End If
    End Sub


#End Region


    ''' <summary>
    ''' The order of steps matters: confirmation, account configuration, zero difference,
    ''' promotions, then form fields, point of sale and number checks, then completion of payment
    ''' data, then external charges, and only then the transaction. Any early Exit Sub leaves the
    ''' database untouched.
    ''' </summary>
    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Dim lOK As Boolean = False
        ' Both the combo text and the invoice's own tipo must differ from "X"; otherwise the click
        ' does nothing.
        If cbxTipo.Text <> "X" And Cls.Factura.tipo <> "X" Then
            ' Only the first payment's form is named in the confirmation; with no payments the
            ' text "SIN ESPECIFICAR" is shown.
            Dim f_pago As String = "SIN ESPECIFICAR"
            If Cls.Factura.lst_Pago.Count > 0 Then
                f_pago = Cls.Factura.lst_Pago.First.vFormaPago
            End If

            ' Needs every child control to validate and at least one line in the grid.
            If Me.ValidateChildren() And dgvLineas.RowCount > 0 Then
                If MessageBox.Show("Esta seguro que desea dar de alta la venta con los siguientes datos?" & vbNewLine &
                                    "Cliente: " & Cls.Factura.Cliente.ApeyNom & vbNewLine &
                                    "Vendedor: " & CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario.ApeyNom & vbNewLine &
                                    "Forma de Pago: " & f_pago, "Confirmar Venta",
                                    MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Information) = DialogResult.Yes Then

                    If Not Cls.VerificarConfiguracionCuentaContable(Nothing) Then
                        Exit Sub
                    End If

                    ' Only an exact zero lets the save go on; any other value, positive or
                    ' negative, is shown in es-AR currency format at the end.
                    Dim diferencia As Decimal = CalcularDiferencia()
                    If diferencia = 0 Then
                        If ControlarPromociones() Then

                            Cls.Factura.fecha = dtpFecha.Value
                            ' The due date is set equal to the invoice date.
                            Cls.Factura.vencimiento = Cls.Factura.fecha
                            Cls.Factura.Usuario = CType(cbxVendedor.SelectedItem, usuario_sucursal).Usuario
                            Cls.Factura.usuario_id = CType(cbxVendedor.SelectedItem, usuario_sucursal).usuario_id
                            ' Joins the branch label, a hyphen and the result of CerosAIzq on the
                            ' typed number with width 8 and fill "0"; CInt throws if txtNroFact is
                            ' not numeric.
                            Cls.Factura.nro_factura = lblSuc.Text & "-" & CerosAIzq(CInt(txtNroFact.Text), 8, "0", True)
                            Cls.Factura.observacion = txtObservacion.Text
                            Cls.Factura.tipo = cbxTipo.Text
                            Cls.Factura.ticket_proforma = txtLegajo.Text


                            ' Takes the first point of sale tied to the invoice type named exactly
                            ' FC. If no such type exists, no point of sale is found and the check
                            ' below reports it.
                            Dim v_tipoFC As tipo_factura = ClsEnumerados.Instancia.lstTipoFactura.Find(Function(x) x.nombre.Equals("FC"))
                            ' Also yields Nothing when the FC type exists but no point of sale
                            ' carries its id, so both cases reach the same message.
                            Dim v_ptoVtaObj As pto_vta = If(v_tipoFC Is Nothing, Nothing, ClsEnumerados.Instancia.lstPtoVta.Find(Function(r) r.tipo_factura_id.Equals(v_tipoFC.id)))
                            If v_ptoVtaObj IsNot Nothing AndAlso v_ptoVtaObj.id > 0 Then
                                Cls.Factura.pto_vta_id = v_ptoVtaObj.id
                            Else
                                MessageBox.Show("Debe definir un punto de venta para la facturacion (adicional:TIPO_FACTURA=FC)")
                                Exit Sub
                            End If

                            ' Stores each line's original deposit id as the adicional
                            ' "deposito_origen_id" before persistence.
                            For Each linea In Cls.Factura.lst_FacturaLinea
                                linea.setAdicional("deposito_origen_id", linea.v_depositoOriginalID)
                            Next


                            ' A taken number triggers the type combo handler so the form fields
                            ' are refreshed, and the number is rebuilt from them; the check below
                            ' decides whether saving continues.
                            If Cls.Factura.nroRepetido(0) Then

                                cbxTipo_SelectedIndexChanged(sender, e)
                                Cls.Factura.nro_factura = lblSuc.Text & "-" & CerosAIzq(CInt(txtNroFact.Text), 8, "0", True)
                            End If

                            If Not Cls.Factura.nroRepetido(0) Then
                                'Pago con TARJETA DE CREDITO
                                If Cls.Factura.v_isHavePagoTarjeta() And cbxTipo.Text <> "X" AndAlso Not Cls.Factura.v_isHaveCompleteDataPagoTarjeta Then
                                    ' Opens FrmPago for each card payment with no lot or coupon 0;
                                    ' cancelling any of them aborts the save.
                                    For Each pago As pago In Cls.Factura.lst_Pago.Where(Function(Paux) Paux.Forma_pago.nombre.ToLower().Contains("tarjeta") And (Paux.PagoTarjeta.Lote_ Is Nothing Or Paux.PagoTarjeta.cupon = 0)).ToList
                                        Dim Frm As Form = loadForm(New FrmPago(ClsVariablesSesion.Instancia, pago, False, 0D, Nothing, False, False, Date.MinValue, True, Nothing, False, Nothing), False)
                                        Frm.MdiParent = Nothing
                                        If Frm.ShowDialog = DialogResult.OK Then
                                            bgsPagos.ResetBindings(False)
                                        Else
                                            Exit Sub
                                        End If
                                    Next
                                    ' Restarts the whole save once the card data is complete, so
                                    ' confirmation and every check run again; this call then ends.
                                    tsbGuardar_Click(sender, e)
                                    Exit Sub
                                End If
                                'Pago con EFECTIVO

                                If cbxTipo.Text <> "X" Then
                                    ' Only cash payments whose moneda_id is not 1 are checked. The
                                    ' entered bills must add up to the payment amount: bills of
                                    ' 100 and 50 for an importe of 150 pass with no dialog.
                                    For Each pago As pago In Cls.Factura.lst_Pago.Where(Function(pag) pag.Forma_pago.tipo.ToLower.Contains("efectivo") And Not pag.Forma_pago.moneda_id = 1)
                                        If pago.v_lst_Billete.Sum(Function(x) x.denominacion) <> pago.importe Then
                                            Dim Frm As Form = loadForm(New FrmPago(ClsVariablesSesion.Instancia, pago, False, 0D, Nothing, False, False, Date.MinValue, True, Nothing, False, Nothing), False)
                                            Frm.MdiParent = Nothing
                                            If Frm.ShowDialog = DialogResult.OK Then
                                                bgsPagos.ResetBindings(False)
                                            Else
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If

                                'gestion de pago con mercadopago
                                Dim Pago_MercadoPago As pago = Cls.Factura.lst_Pago.Find(Function(x) x.Forma_pago.tipo = "MERCADOPAGO QR")
                                ' Starts as an empty response, so the refund checks below find no
                                ' approved status when no QR payment was made.
                                Dim _result As mercadopago_responseJson = New mercadopago_responseJson()
                                ' The QR charge runs before the transaction, on vImportePeso. Any
                                ' status other than "approved" stops the save without a message.
                                If Cls.Factura.tipo_factura = "VENTA" AndAlso Pago_MercadoPago IsNot Nothing Then
                                    Dim strError As String = ""
                                    _result = mp_pago.GenerarOrdenPago(Cls.Factura, Pago_MercadoPago.vImportePeso, strError)
                                    If String.IsNullOrWhiteSpace(strError) Then
                                        If _result.Status <> "approved" Then
                                            Exit Sub
                                        End If
                                        ' The session timestamp and the Mercado Pago Id become the
                                        ' payment's time and reference, so they are saved with it.
                                        Pago_MercadoPago.PagoCuenta.fechahora = ClsVariablesSesion.Instancia.FechaHora
                                        Pago_MercadoPago.PagoCuenta.nro_referencia = _result.Id
                                    Else
                                        MessageBox.Show(String.Format("Ocurrio un error al intentar generar el pago por QR de Mercado Pago.{0}{1}", vbNewLine, strError), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Exit Sub
                                    End If

                                End If
                                Dim Pago_PagoMisCuentas As pago = Cls.Factura.lst_Pago.Find(Function(x) x.Forma_pago.tipo = "PAGOTIC")


                                Dim _paypertic_Json As New List(Of modWebServices.paypertic.notificacion_pago)
                                If Cls.Factura.tipo_factura = "VENTA" AndAlso Pago_PagoMisCuentas IsNot Nothing Then
                                    ' Sets the process from conciliado before the PagoTIC payment
                                    ' is made.
                                    Cls.Factura.Proceso = Cls.ObtenerProcesoFactura(Cls.Factura.conciliado)
                                    ' Fills _paypertic_Json with the payment notifications later
                                    ' used for a refund. If this payment fails, an approved QR
                                    ' charge is returned, because nothing will be saved.
                                    Dim OK_Pago As Boolean = RealizarPagoDeFactura(Cls.Factura, Pago_PagoMisCuentas, _paypertic_Json)
                                    If Not OK_Pago Then
                                        If Cls.Factura.tipo_factura = "VENTA" AndAlso _result IsNot Nothing AndAlso _result.Status IsNot Nothing AndAlso _result.Status.ToUpper = "APPROVED" Then
                                            mp_pago.DevolverPago(_result, "")
                                        End If
                                        Exit Sub
                                    End If
                                End If

                                ' From here every write shares the transaction opened by
                                ' IniciarTrn and reached through getConn and gettrn. External
                                ' charges are already done, so the Catch must undo them.
                                Cls.IniciarTrn()
                                ' These record in-memory changes that a rollback does not undo, so
                                ' the Catch can reset them.
                                Dim _lotes As New List(Of lote)
                                Dim _pagosLote As New List(Of pago)
                                Dim v_loteFiscalNuevo As Boolean = False

                                Try
                                    With Cls.Factura
                                        Dim _lote As New ClsLote
                                        Dim _lote_ As lote
                                        ' Card payments with no lot id are grouped by
                                        ' forma_pago_id and nro_lote. The first payment of a pair
                                        ' persists its Lote_ and later ones reuse it, so two
                                        ' payments of one forma de pago with lot "12" share one
                                        ' stored lot.
                                        For Each pago As pago In .lst_Pago.Where(Function(pag) pag.Forma_pago.tipo.ToLower.Contains("tarjeta"))
                                            If pago.PagoTarjeta.lote_id = 0 Then
                                                _lote_ = _lotes.Find(Function(lot) lot.forma_pago_id = pago.PagoTarjeta.Lote_.forma_pago_id AndAlso lot.nro_lote.Equals(pago.PagoTarjeta.Lote_.nro_lote))
                                                If _lote_ Is Nothing Then
                                                    ' A single ClsLote is reused; its Lote is reassigned
                                                    ' on each payment, and its id is copied back to the
                                                    ' payment below.
                                                    _lote.Lote = pago.PagoTarjeta.Lote_
                                                    _lote.PersistirLote(Cls.getConn, Cls.gettrn)
                                                    _lotes.Add(pago.PagoTarjeta.Lote_)
                                                Else
                                                    _lote.Lote = _lote_
                                                End If
                                                pago.PagoTarjeta.lote_id = _lote.Lote.id
                                                _pagosLote.Add(pago)
                                                pago.PagoTarjeta.lote = _lote.Lote.nro_lote
                                            End If
                                        Next

                                        If .tipo_factura <> "NOTA DE CREDITO" Then

                                            ' A fiscal lot is persisted only for tipo "T"
                                            ' conciliated invoices when FiscalLote has no id yet;
                                            ' the flag lets a rollback clear that id.
                                            If .tipo = "T" AndAlso .conciliado AndAlso Cls.FiscalLote.id = 0 Then
                                                Dim loteFiscal As New ClsFiscal
                                                Cls.FiscalLote.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                                                loteFiscal.FiscalLote = Cls.FiscalLote
                                                v_loteFiscalNuevo = True
                                                loteFiscal.PersistirLote(Cls.getConn, Cls.gettrn)
                                                Cls.FiscalLote.id = loteFiscal.FiscalLote.id
                                            End If
                                            ' An existing prefactura is persisted before the
                                            ' invoice itself.
                                            If Cls.Factura.Prefactura.id > 0 Then
                                                Cls.PersistirPrefactura(True)
                                            End If
                                            ' The first argument is True when FacturaSinStock
                                            ' holds or later pickup is checked; the second is
                                            ' FacturaSinStock alone.
                                            Cls.PersistirFacturaVenta(IIf(FacturaSinStock() Or chkRetiroPosterior.Checked, True, False), FacturaSinStock)
                                            Cls.ActualizarTareaDePrefactura()
                                        Else
                                            If .tipo_factura = "NOTA DE CREDITO" Then
                                                ' Delivery order lines are cancelled first. A
                                                ' deposit is asked for only if some line has a stock
                                                ' product, with the branch deposits sorted by sector
                                                ' and number.
                                                Cls.AnularOrdenesEntregaLineas()
                                                Dim DepositoID As Integer = 0
                                                If Cls.Factura.lst_FacturaLinea.Exists(Function(x) x.producto_stk_id > 0) Then
                                                    Dim Frm As New FrmIngresar("Indique el depósito donde ingresan los productos devueltos.", "Indicar Depósito",
                                                                                ClsEnumerados.Instancia.lst_DepositoSucursal.OrderBy(Function(d) d.sector_id).ThenBy(Function(d) d.nro_deposito).ToList, "id", "nombre", "")
                                                    If Frm.ShowDialog = DialogResult.OK Then
                                                        DepositoID = CType(Frm.Tag, deposito).id
                                                    Else
                                                        ' Throwing here routes through the Catch, so the
                                                        ' transaction rolls back and external payments are
                                                        ' refunded.
                                                        Throw New Exception("Debe indicar el depósito")
                                                    End If
                                                End If

                                                ' DepositoID stays 0 when no line carries a stock
                                                ' product.
                                                Cls.PersistirNotaCredito(DepositoID)
                                            End If
                                        End If
                                    End With
                                    ' Commits only after every persist call has succeeded;
                                    ' DialogResult OK then tells the caller the save worked.
                                    Cls.gettrn.Commit()
                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                    lOK = True
                                Catch ex As Exception
                                    ' After the rollback, the lot ids on payments, the new lots'
                                    ' ids, a newly created fiscal lot id and the prefactura's
                                    ' factura_id are set back to 0, so a retry inserts them again.
                                    Cls.gettrn.Rollback()
                                    For Each pagoLote As pago In _pagosLote
                                        pagoLote.PagoTarjeta.lote_id = 0
                                    Next
                                    For Each lot As lote In _lotes
                                        lot.id = 0
                                    Next
                                    If v_loteFiscalNuevo Then
                                        Cls.FiscalLote.id = 0
                                    End If
                                    If Cls.Factura.Prefactura.id > 0 Then
                                        Cls.Factura.Prefactura.factura_id = 0
                                    End If
                                    MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbNewLine & ex.Message)
                                    ' Returns the QR charge only when it was approved; the PagoTIC
                                    ' refund below runs on every failure, with an empty list when
                                    ' there was no PagoTIC payment.
                                    If Cls.Factura.tipo_factura = "VENTA" AndAlso _result IsNot Nothing AndAlso _result.Status IsNot Nothing AndAlso _result.Status.ToUpper = "APPROVED" Then
                                        mp_pago.DevolverPago(_result, "")
                                    End If
                                    'Si surge un error y se realizo el pago en mp devolver el pago

                                    RealizarDevolucionPagoFactura(Cls.Factura, _paypertic_Json)

                                End Try
                                ' After success, the sale voucher is printed only for
                                ' non-conciliated invoices, and the form closes.
                                If lOK Then
                                    MessageBox.Show("¡Alta exitosa!" & vbNewLine & "Los datos fueron dados de alta con exito", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)

                                    Dim frm As New FrmConsultaReports()
                                    If Cls.Factura.conciliado = False Then
                                        Cls.ImprimirReporteComprobanteVenta(False, False, False)
                                    End If

                                    Me.Close()
                                Else
                                    ' After a failure, a communication still marked new has its
                                    ' ids zeroed, so the next attempt inserts it again.
                                    Dim lin As comunicacion_linea = Cls.Factura.Comunicacion_linea
                                    If CStr(lin.Comunicacion.EstadoFila) = "N" Then
                                        lin.Comunicacion.id = 0
                                        lin.comunicacion_id = 0
                                        lin.id = 0
                                    End If
                                End If

                            Else
                                MessageBox.Show("El número de factura " & Cls.Factura.nro_factura & " ya se encuentra guardado en la base de datos. Debe seleccionar otro número", "Atención", MessageBoxButtons.OK)
                            End If
                        End If
                    Else
                            MessageBox.Show("Existe una diferencia de " & (diferencia.ToString("C2", New CultureInfo("es-AR"))) & vbNewLine &
                                            "Debe ser cero para poder guardar la Factura.", "Atención", MessageBoxButtons.OK)
                    End If
            End If
        End If
        End If
    End Sub
    ''' <summary>
    ''' True when any line has a product but neither a stock product nor a service; producto_id 5,
    ''' producto_stk_id 0 and servicio_id 0 gives True.
    ''' </summary>
    Private Function FacturaSinStock() As Boolean
        If Cls.Factura.lst_FacturaLinea.Find(Function(x) x.producto_id > 0 And x.producto_stk_id = 0 And x.servicio_id = 0) IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Gathers lines tied to a libro diario entry, plus lines of non-conciliated invoices used as
    ''' payments when this invoice is conciliated, and passes them to DlgAnticiposCliente with the
    ''' customer and the IVA flag.
    ''' </summary>
    Private Sub btnAgregarAnticipo_Click(sender As Object, e As EventArgs)
        Dim v_listAnt As List(Of factura_linea) = Cls.Factura.lst_FacturaLinea.FindAll(Function(x) x.v_LibroDiario.id > 0).ToList
        For Each fv As factura In Cls.Factura.lst_Pago.Where(Function(p) Cls.Factura.conciliado = True And p.Factura.conciliado = False).Select(Function(p) p.Factura).ToList
            v_listAnt.AddRange(fv.lst_FacturaLinea)
        Next
        Dim _tmpAnticipoProveedor As DlgAnticiposCliente
        ' Stays Nothing unless set. For a prefactura with a "SERVICIO SENA" line, it is True when
        ' that line has IVA; for a non-prefactura it is False when not conciliated.
        Dim _ivaValue As Nullable(Of Boolean) = Nothing
        If Cls.Factura.v_isPreFactura Then
            Dim serSenaStr As String = parametro.GetValor("SERVICIO SENA", False)
            If serSenaStr <> "" Then
                Dim facty As factura_linea
                facty = Cls.Factura.lst_FacturaLinea.Find(Function(lin) lin.servicio_id = serSenaStr)
                If facty IsNot Nothing Then
                    _ivaValue = facty.iva > 0
                End If
            End If
        Else
            If (Not Cls.Factura.conciliado) Then
                _ivaValue = False
            End If
        End If
        _tmpAnticipoProveedor = New DlgAnticiposCliente(Cls.Factura.Cliente, _ivaValue, v_listAnt)
        If _tmpAnticipoProveedor.ShowDialog() = DialogResult.OK Then
            ' Each chosen advance becomes the current line. With the same conciliado as the
            ' invoice, or on a prefactura, it is added as a new line with its price negated (1000
            ' becomes -1000). Otherwise NotaCreditoDeAnticipo turns it into a payment.
            For Each fa As factura_linea In CType(_tmpAnticipoProveedor.Tag, List(Of factura_linea))
                Cls.FacturaLinea = fa
                With Cls.FacturaLinea
                    If .Factura.conciliado = Cls.Factura.conciliado Or Cls.Factura.v_isPreFactura Then
                        .EstadoFila = "N"c
                        .precio *= -1
                        Cls.Factura.lst_FacturaLinea.Add(Cls.FacturaLinea)
                    Else
                        Cls.Factura.lst_Pago.Add(Cls.NotaCreditoDeAnticipo(Cls.FacturaLinea))
                    End If
                End With
            Next
            ' Rebinds payments, redraws the lines, recalculates totals and resets the form after
            ' the advances are applied.
            bgsPagos.ResetBindings(False)
            Cls.ActualizarGrilla(dgvLineas, True)
            CalcularTotalFactura()
            LimpiarFactura(False)
        End If
    End Sub

    ''' <summary>
    ''' Advance lines, those with a libro diario id, go to ModificarAnticipo; any other line gets a
    ''' new price typed in FrmIngresar, starting from its current price.
    ''' </summary>
    Private Sub btnModificarImporte_Click(sender As Object, e As EventArgs)
        Dim fa As factura_linea
        fa = Cls.FacturaLinea
        If fa.v_LibroDiario.id > 0 Then
            ModificarAnticipo()
        Else
            Dim _tmpImporte As FrmIngresar
            _tmpImporte = New FrmIngresar("Modificar importe de " & fa.Servicio.descripcion, "Importe", fa.precio, "D"c, 0D, True, True)
            If _tmpImporte.ShowDialog = DialogResult.OK Then
                fa.precio = CType(_tmpImporte.Tag, Decimal)
                Cls.ActualizarGrilla(dgvLineas, True)
                CalcularTotalFactura()
                LimpiarFactura(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The limit is the creditor amount plus IVA, rounded to 2 places and made positive: 1000 at 21
    ''' gives 1000 × 121 / 100 = 1210. The dialog starts from the line's price with its sign
    ''' flipped.
    ''' </summary>
    Private Sub ModificarAnticipo()
        Dim fa As factura_linea
        Dim importe As Decimal = 0
        Dim _tmpImporte As FrmIngresar
        fa = Cls.FacturaLinea
        importe = Decimal.Round(((fa.v_LibroDiario.v_ImporteAcreedor * (100 + fa.iva)) / 100), 2)
        If importe < 0 Then importe = importe * -1
        _tmpImporte = New FrmIngresar("Utilizar anticipos del cliente por un total de $" & importe, "Importe", fa.precio * -1, "D"c, 0D, True, True)
        If _tmpImporte.ShowDialog = DialogResult.OK Then
            Dim tmpDecimel As Decimal = 0
            ' Uses the absolute value of the entry, so 500 and -500 are treated alike.
            tmpDecimel = IIf(_tmpImporte.Tag < 0, _tmpImporte.Tag * -1, _tmpImporte.Tag)
            If tmpDecimel > importe Then
                ' When the entry exceeds the limit, the click handler runs again; the current line
                ' is still an advance, so this dialog reopens.
                Call btnModificarImporte_Click(Nothing, Nothing)
            Else
                ' Stored negative so the advance still reduces the invoice total.
                fa.precio = tmpDecimel * -1
                Cls.ActualizarGrilla(dgvLineas, True)
                CalcularTotalFactura()
                LimpiarFactura(False)
            End If
        End If
    End Sub


End Class
