Imports modEntities

Namespace Global.modTesoreria

    ''' <summary>
    ''' Alta o modificación de un pago: la forma de pago, el importe y los datos que pide su tipo
    ''' (tarjeta: cuotas, cupón y lote; cuenta corriente: cuotas y vencimiento; cheque: banco,
    ''' número y fechas; retención: número, tipo e importe neto; efectivo en otra moneda: los
    ''' billetes). Al aceptar, el pago queda en Tag.
    ''' </summary>
    Public Class FrmPago
        Inherits Form

        ''' <summary>Solo las formas de pago de operaciones conciliadas (True), no conciliadas (False) o todas (Nothing).</summary>
        Public Property Conciliado As Boolean?
        ''' <summary>Solo las formas de pago que sirven para ese comprobante (adicional "comprobante"); vacío, todas.</summary>
        Public Property ComprobanteFormaPago As String = ""

        ''' <summary>
        ''' With ValueMember set to id, the Load handler can select a method by its forma_pago_id.
        ''' </summary>
        Friend WithEvents cbxFormaPago As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220, .DisplayMember = "nombre", .ValueMember = "id"}
        Friend txtImporte As New TextBox With {.Width = 120}
        ''' <summary>
        ''' The range is 1 to 120; the private constructor clamps the suggested instalments to it.
        ''' </summary>
        Friend nudCuotas As New NumericUpDown With {.Minimum = 1, .Maximum = 120, .Width = 60}
        Friend txtCupon As New TextBox With {.Width = 120}
        Friend txtLote As New TextBox With {.Width = 120}
        Friend dtpFecha As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
        Friend dtpVencimiento As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 120}
        Friend txtBanco As New TextBox With {.Width = 180}
        Friend txtNroCheque As New TextBox With {.Width = 120}
        Friend txtPertenece As New TextBox With {.Width = 180}
        Friend cbxRetencion As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 180, .DisplayMember = "nombre", .ValueMember = "id"}
        Friend txtNroRetencion As New TextBox With {.Width = 120}
        Friend txtImporteNeto As New TextBox With {.Width = 120}
        Friend txtBilletes As New TextBox With {.Width = 180}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        ''' <summary>
        ''' The table has two columns: labels go in column 0 and inputs in column 1.
        ''' </summary>
        Private ReadOnly tabla As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8), .AutoScroll = True}
        ''' <summary>
        ''' Maps each input to its label. Its count is the next free table row, and
        ''' MostrarDatosDelTipo uses it to hide a label together with its input.
        ''' </summary>
        Private ReadOnly filas As New Dictionary(Of Control, Label)
        Private ReadOnly erpError As New ErrorProvider

        ''' <summary>
        ''' The payment that is edited and handed back in Tag. Every public constructor passes
        ''' through the private one, which stores it here.
        ''' </summary>
        Private ReadOnly objPago As pago
        Private ReadOnly esCliente As Boolean
        ''' <summary>
        ''' A change payment offers only EFECTIVO methods, and its amount cannot be typed.
        ''' </summary>
        Private ReadOnly esVuelto As Boolean

        ''' <summary>
        ''' Un pago nuevo de un cliente (esCliente) por el importe, con las cuotas propuestas; el
        ''' pago dado trae la forma de pago si ya se eligió. El pago nuevo queda en Tag (el dado no
        ''' cambia: quien llama agrega Tag a los pagos).
        ''' </summary>
        Public Sub New(sesion As ClsVariablesSesion, esPrefactura As Boolean, importe As Decimal, pag As pago, fecha As Date, esCliente As Boolean, cuotas As Decimal, cli As cliente)
            ' Only the method and the current-account due date are copied into a new pago, with
            ' Date.MinValue as the due date when there is none, so the given pag is never written
            ' to.
            Me.New(New pago With {.forma_pago_id = pag.forma_pago_id, .PagoCtaCte = New pago_ctacte With {.vencimiento = If(pag.PagoCtaCte Is Nothing, Date.MinValue, pag.PagoCtaCte.vencimiento)}}, importe, fecha, esCliente, cuotas)
        End Sub

        ''' <summary>
        ''' Modifica o completa el pago dado (un importe 0 deja el del pago; una fecha vacía es hoy);
        ''' soloLectura solo lo muestra.
        ''' </summary>
        Public Sub New(sesion As ClsVariablesSesion, pag As pago, esPrefactura As Boolean, importe As Decimal, pagos As List(Of pago), soloLectura As Boolean, esAnticipo As Boolean,
                       fecha As Date, esCliente As Boolean, cli As cliente, esProveedor As Boolean, prov As Object)
            ' Here the given pag itself is edited. The suggested instalments are the card's when
            ' above 0, else the current account's when above 0, else 1; for example, card 0 and
            ' current account 6 give 6. PagoTarjeta is read without a check, so it must be set.
            Me.New(pag, If(importe = 0, pag.importe, importe), fecha, esCliente, If(pag.PagoTarjeta.cuotas > 0, pag.PagoTarjeta.cuotas, If(pag.PagoCtaCte IsNot Nothing AndAlso pag.PagoCtaCte.cuotas > 0, pag.PagoCtaCte.cuotas, 1)))
            If soloLectura Then
                ' Only the inputs in the table are disabled, so Cancel still closes the form.
                For Each c As Control In tabla.Controls
                    c.Enabled = False
                Next
                btnAceptar.Enabled = False
            End If
        End Sub

        ''' <summary>El vuelto que se le da al cliente por el importe, en efectivo.</summary>
        Public Sub New(sesion As ClsVariablesSesion, importe As Decimal, vuelto As Boolean)
            ' A date of MinValue makes the form use today, and one instalment is proposed.
            ' esVuelto is set before Load runs, so the method filter there sees it.
            Me.New(New pago With {.vuelto = vuelto}, importe, Date.MinValue, True, 1)
            esVuelto = vuelto
            Text = "Vuelto"
        End Sub

        ''' <summary>
        ''' Builds the layout and fills the fields from pag. The two combos are filled later, in
        ''' FrmPago_Load.
        ''' </summary>
        Private Sub New(pag As pago, importe As Decimal, fecha As Date, esCliente As Boolean, cuotas As Decimal)
            objPago = pag
            Me.esCliente = esCliente
            Text = "Pago"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False : MinimizeBox = False
            Size = New Size(420, 460)
            ' The order of these calls is the order of the rows.
            Agregar("Forma de pago:", cbxFormaPago)
            Agregar("Importe:", txtImporte)
            Agregar("Cuotas:", nudCuotas)
            Agregar("Cupón:", txtCupon)
            Agregar("Lote:", txtLote)
            Agregar("Fecha:", dtpFecha)
            Agregar("Vencimiento:", dtpVencimiento)
            Agregar("Banco:", txtBanco)
            Agregar("Nro. cheque:", txtNroCheque)
            Agregar("Pertenece a:", txtPertenece)
            Agregar("Retención:", cbxRetencion)
            Agregar("Nro. retención:", txtNroRetencion)
            Agregar("Importe neto:", txtImporteNeto)
            Agregar("Billetes (separados por ;):", txtBilletes)
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({tabla, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            ' The amount is written with two decimals in the current culture and read back with
            ' Decimal.TryParse in that same culture.
            txtImporte.Text = importe.ToString("0.00")
            ' The value is clamped to the control's range: 0 shows as 1 and 200 as 120.
            nudCuotas.Value = Math.Max(1, Math.Min(120, cuotas))
            Dim dia = If(fecha = Date.MinValue, Date.Today, fecha)
            dtpFecha.Value = dia
            With pag
                ' PagoTarjeta, ChequeMovimiento.Cheque and PagoRetencion are read without checks,
                ' so pag must carry all three. A coupon of 0 shows as empty.
                txtCupon.Text = If(.PagoTarjeta.cupon = 0, "", CStr(.PagoTarjeta.cupon))
                ' The number of the linked lote object is preferred over the plain lote text.
                txtLote.Text = If(.PagoTarjeta.Lote_ IsNot Nothing, .PagoTarjeta.Lote_.nro_lote, .PagoTarjeta.lote)
                ' With no current account or no due date set, the due date starts on the payment's
                ' day.
                dtpVencimiento.Value = If(.PagoCtaCte IsNot Nothing AndAlso .PagoCtaCte.vencimiento <> Date.MinValue, .PagoCtaCte.vencimiento, dia)
                txtBanco.Text = .ChequeMovimiento.Cheque.banco
                txtNroCheque.Text = .ChequeMovimiento.Cheque.nro_cheque
                txtPertenece.Text = .ChequeMovimiento.Cheque.pertenece
                txtNroRetencion.Text = .PagoRetencion.nro_retencion
                txtImporteNeto.Text = If(.PagoRetencion.importe_neto = 0, "", .PagoRetencion.importe_neto.ToString("0.00"))
                ' The denominations are joined with ";" in the "0.##" format; for example, 100 and
                ' 20 become "100;20".
                txtBilletes.Text = String.Join(";", .v_lst_Billete.Select(Function(b) b.denominacion.ToString("0.##")))
            End With
        End Sub

        Private Sub Agregar(etiqueta As String, c As Control)
            Dim lbl As New Label With {.Text = etiqueta, .AutoSize = True, .Anchor = AnchorStyles.Left}
            ' filas.Count is read before the entry is added, so the first call fills row 0, the
            ' second row 1, and so on.
            tabla.Controls.Add(lbl, 0, filas.Count)
            tabla.Controls.Add(c, 1, filas.Count)
            filas(c) = lbl
        End Sub

        Private Sub FrmPago_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' For clients, only methods whose aplicable text contains "cliente" are kept. A method
            ' with an empty operacion_conciliada fits either Conciliado value, and "SI" in any
            ' case counts as conciliated. Each method must also be enabled for the session's
            ' branch, and a change payment takes only EFECTIVO methods.
            Dim formas = ClsEnumerados.Instancia.Formas_Pago.Where(Function(f) (Not esCliente OrElse f.aplicable.ToLower.Contains("cliente")) AndAlso
                                                                      (ComprobanteFormaPago = "" OrElse f.hasAdicional("comprobante", ComprobanteFormaPago)) AndAlso
                                                                      (Not Conciliado.HasValue OrElse f.operacion_conciliada = "" OrElse (f.operacion_conciliada.ToUpper = "SI") = Conciliado.Value) AndAlso
                                                                      f.lst_forma_pago_sucursal.Exists(Function(s) s.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id) AndAlso
                                                                      (Not esVuelto OrElse f.tipo = "EFECTIVO")).OrderBy(Function(f) f.orden).ToList
            ' A payment already made keeps its own method even where the filters leave it out.
            If objPago.Forma_pago IsNot Nothing AndAlso Not formas.Contains(objPago.Forma_pago) Then formas.Insert(0, objPago.Forma_pago)
            ' Retentions are loaded before the method is set, so a RETENCION payment can select
            ' its retention just below.
            cbxRetencion.DataSource = retencion.FillList(ClsVariablesSesion.Instancia.getConn)
            cbxFormaPago.DataSource = formas
            ' The selection is made only for a saved method id, so a new payment keeps the first
            ' method of the list.
            If objPago.forma_pago_id > 0 Then cbxFormaPago.SelectedValue = objPago.forma_pago_id
            If objPago.PagoRetencion.retencion_id > 0 Then cbxRetencion.SelectedValue = objPago.PagoRetencion.retencion_id
            ' ANDing with the current state keeps the box disabled when the read-only constructor
            ' has already disabled it.
            txtImporte.Enabled = txtImporte.Enabled AndAlso Not esVuelto
            ' Setting the data source above may already show the fields; running this again after
            ' the preselection makes the rows match the final choice.
            MostrarDatosDelTipo()
        End Sub

        Private ReadOnly Property FormaPago As forma_pago
            Get
                ' Gives Nothing when no method is selected, and every derived property below
                ' handles that case.
                Return TryCast(cbxFormaPago.SelectedItem, forma_pago)
            End Get
        End Property

        Private ReadOnly Property Tipo As String
            Get
                ' Upper-casing makes the type comparisons below ignore the case stored in the
                ' data; with no method the type is empty, so no type-specific field is shown.
                Return If(FormaPago Is Nothing, "", FormaPago.tipo.ToUpper)
            End Get
        End Property

        Private ReadOnly Property EsCheque As Boolean
            Get
                ' Both kinds of third-party cheque use the same fields.
                Return Tipo = "CHEQUE TERCERO" OrElse Tipo = "E-CHEQ CHEQUE TERCERO"
            End Get
        End Property

        Private ReadOnly Property EsEfectivoEnOtraMoneda As Boolean
            Get
                ' With no method, Tipo is empty, so the check stops before FormaPago is read. Any
                ' currency id other than 1 asks for the banknotes.
                Return Tipo.Contains("EFECTIVO") AndAlso FormaPago.moneda_id <> 1
            End Get
        End Property

        Private Sub cbxFormaPago_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxFormaPago.SelectedIndexChanged
            MostrarDatosDelTipo()
        End Sub

        ''' <summary>Muestra solo los datos que pide el tipo de la forma de pago elegida.</summary>
        Private Sub MostrarDatosDelTipo()
            ' The method and the amount are not listed here, so they stay visible. For example,
            ' TARJETA shows instalments, coupon, lote and date; CTA CTE shows instalments and due
            ' date; a cheque shows the date, due date, bank, number and owner.
            Dim visibles As New Dictionary(Of Control, Boolean) From {
                {nudCuotas, Tipo = "TARJETA" OrElse Tipo = "CTA CTE"}, {txtCupon, Tipo = "TARJETA"}, {txtLote, Tipo = "TARJETA"}, {dtpFecha, Tipo = "TARJETA" OrElse EsCheque},
                {dtpVencimiento, Tipo = "CTA CTE" OrElse EsCheque}, {txtBanco, EsCheque}, {txtNroCheque, EsCheque}, {txtPertenece, EsCheque},
                {cbxRetencion, Tipo = "RETENCION"}, {txtNroRetencion, Tipo = "RETENCION"}, {txtImporteNeto, Tipo = "RETENCION"}, {txtBilletes, EsEfectivoEnOtraMoneda}}
            For Each v In visibles
                v.Key.Visible = v.Value
                ' The label is hidden with its input, so no empty caption is left behind.
                filas(v.Key).Visible = v.Value
            Next
        End Sub

        ''' <summary>
        ''' Sets the error icon when the value is invalid and clears it when it is valid; returns
        ''' True when something is missing.
        ''' </summary>
        Private Function Falta(c As Control, valido As Boolean, mensaje As String) As Boolean
            erpError.SetError(c, If(valido, Nothing, mensaje))
            Return Not valido
        End Function

        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            Dim importe As Decimal, cupon As Integer, neto As Decimal
            Dim billetes As New List(Of Decimal)
            ' Or, not OrElse, runs every check, so all invalid fields get their icon at once and
            ' fields already fixed lose theirs.
            Dim faltan = Falta(cbxFormaPago, FormaPago IsNot Nothing, "Elija la forma de pago") Or
                         Falta(txtImporte, Decimal.TryParse(txtImporte.Text, importe) AndAlso importe <> 0, "Ingrese el importe")
            ' Only the fields of the selected type are checked. For a cheque, the owner field is
            ' optional.
            If Tipo = "TARJETA" Then
                faltan = faltan Or Falta(txtCupon, Integer.TryParse(txtCupon.Text, cupon) AndAlso cupon > 0, "Ingrese el número de cupón") Or
                                   Falta(txtLote, txtLote.Text.Trim <> "", "Ingrese el lote")
            ElseIf EsCheque Then
                faltan = faltan Or Falta(txtBanco, txtBanco.Text.Trim <> "", "Ingrese el banco") Or Falta(txtNroCheque, txtNroCheque.Text.Trim <> "", "Ingrese el número de cheque")
            ElseIf Tipo = "RETENCION" Then
                faltan = faltan Or Falta(cbxRetencion, cbxRetencion.SelectedItem IsNot Nothing, "Elija la retención") Or
                                   Falta(txtNroRetencion, txtNroRetencion.Text.Trim <> "", "Ingrese el número de retención") Or
                                   Falta(txtImporteNeto, Decimal.TryParse(txtImporteNeto.Text, neto) AndAlso neto <> 0, "Ingrese el importe neto")
            ElseIf EsEfectivoEnOtraMoneda Then
                Dim ok = True
                ' Empty pieces are dropped, and any piece that does not parse fails the check. The
                ' sum must equal the amount exactly: for an amount of 150, "100;50" passes and
                ' "100;40" does not.
                For Each b In txtBilletes.Text.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim d As Decimal
                    If Decimal.TryParse(b.Trim, d) Then billetes.Add(d) Else ok = False
                Next
                faltan = faltan Or Falta(txtBilletes, ok AndAlso billetes.Sum = importe, "Los billetes deben sumar el importe")
            End If
            If faltan Then Exit Sub

            ' Only the block of the selected type is written; data of other types stays on the
            ' payment as it was.
            With objPago
                .forma_pago_id = FormaPago.id
                .importe = importe
                ' Select Case True runs the first case that holds, in the same order as the checks
                ' above.
                Select Case True
                    Case Tipo = "TARJETA"
                        .PagoTarjeta.cuotas = CInt(nudCuotas.Value)
                        .PagoTarjeta.cupon = cupon
                        .PagoTarjeta.fecha = dtpFecha.Value.Date
                        ' A new lote object is made only when there is none or its number was
                        ' changed. Setting lote_id to 0 detaches the payment from the lote it was
                        ' stored with; keeping the same number keeps the existing lote.
                        If .PagoTarjeta.Lote_ Is Nothing OrElse .PagoTarjeta.Lote_.nro_lote <> txtLote.Text.Trim Then
                            .PagoTarjeta.Lote_ = New lote With {.nro_lote = txtLote.Text.Trim, .forma_pago_id = FormaPago.id, .fecha = dtpFecha.Value.Date}
                            .PagoTarjeta.lote_id = 0
                        End If
                        .PagoTarjeta.lote = txtLote.Text.Trim
                    Case Tipo = "CTA CTE"
                        .PagoCtaCte.cuotas = CInt(nudCuotas.Value)
                        .PagoCtaCte.vencimiento = dtpVencimiento.Value.Date
                    Case EsCheque
                        With .ChequeMovimiento.Cheque
                            .banco = txtBanco.Text.Trim
                            .nro_cheque = txtNroCheque.Text.Trim
                            .pertenece = txtPertenece.Text.Trim
                            .fecha_emision = dtpFecha.Value.Date
                            .vencimiento = dtpVencimiento.Value.Date
                            ' The cheque is worth the whole payment amount.
                            .importe = importe
                        End With
                    Case Tipo = "RETENCION"
                        .PagoRetencion.Retencion = CType(cbxRetencion.SelectedItem, retencion)
                        .PagoRetencion.retencion_id = .PagoRetencion.Retencion.id
                        .PagoRetencion.nro_retencion = txtNroRetencion.Text.Trim
                        .PagoRetencion.importe_neto = neto
                    Case EsEfectivoEnOtraMoneda
                        ' The banknotes typed replace the earlier list.
                        .v_lst_Billete = billetes.Select(Function(b) New billete With {.denominacion = b}).ToList
                End Select
            End With
            ' With the editing constructor, this is the same pago the caller passed in, so the
            ' caller's object already holds the changes.
            Tag = objPago
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
