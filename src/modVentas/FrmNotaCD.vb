Imports modEntities
Imports modFunciones

Namespace Global.modVentas

    ''' <summary>
    ''' A credit or debit note by concept: a single line (the concept and its amount, VAT
    ''' included at the rate of the invoice it refers to, or 21%), paid with a payment method (the
    ''' invoice's, where there is one), in instalments on current account. A credit note is
    ''' recorded as the credit notes are (ClsFacturaVta.PersistirNotaCredito), for no line of
    ''' goods, so that it returns none; a debit
    ''' note, as a sale of kind NOTA DE DEBITO. Given only a note already recorded, its payments
    ''' are changed instead (PersistirFacturaSoloPagos).
    ''' </summary>
    Public Class FrmNotaCD
        Inherits Form

        Friend WithEvents lblComprobante As New Label With {.Dock = DockStyle.Top, .Height = 36, .Padding = New Padding(6)}
        Friend WithEvents txtConcepto As New TextBox With {.Location = New Point(120, 44), .Width = 320}
        Friend WithEvents txtImporte As New TextBox With {.Location = New Point(120, 72), .Width = 120, .TextAlign = HorizontalAlignment.Right}
        Friend WithEvents cbxFormaPago As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(120, 100), .Width = 220, .DisplayMember = "nombre"}
        Friend WithEvents nudCuotas As New NumericUpDown With {.Minimum = 1, .Maximum = 60, .Value = 1, .Location = New Point(120, 128), .Width = 60}
        Friend WithEvents dtpVencimiento As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(120, 156), .Width = 120}
        Friend WithEvents btnGuardar As New Button With {.Text = "Guardar", .Location = New Point(270, 192)}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Location = New Point(355, 192), .DialogResult = DialogResult.Cancel}

        ''' <summary>
        ''' Upper-cased by the base constructor; only "DEBITO" makes a debit note, and any other
        ''' value is handled as a credit note.
        ''' </summary>
        Private ReadOnly tipo As String
        ''' <summary>
        ''' The invoice the note refers to, which sets the VAT rate and the record built in
        ''' btnGuardar_Click; Nothing for a note on no invoice and for a recorded note.
        ''' </summary>
        Private ReadOnly origen As factura
        Private ReadOnly entidad As entidad
        Private ReadOnly conciliado As Boolean
        ''' <summary>
        ''' Set only when changing a recorded note's payments; when present, btnGuardar_Click
        ''' replaces its payments and builds no new note.
        ''' </summary>
        Private ReadOnly nota As factura

        ''' <summary>
        ''' A new note of tipo ("CREDITO" or "DEBITO") on the invoice fac (a copy of it); nuevaCuota:
        ''' a debit note is charged in instalments of its own, due from the date chosen.
        ''' </summary>
        Public Sub New(tipo As String, fac As factura, conciliado As Boolean, sesion As ClsVariablesSesion, nuevaCuota As Boolean)
            Me.New(tipo, fac, fac.Entidad, conciliado)
            ' With nuevaCuota False the count cannot be changed and stays at its start value of 1,
            ' which a current-account payment then gets.
            nudCuotas.Enabled = nuevaCuota
        End Sub

        ''' <summary>The payments of a note already recorded, to be changed.</summary>
        Public Sub New(notaRegistrada As factura)
            ' The kind is read back from tipo_factura, and origen is passed as Nothing, so no
            ' invoice method is added to the list; the label set by the base constructor is
            ' overwritten just below.
            Me.New(If(notaRegistrada.tipo_factura = "NOTA DE DEBITO", "DEBITO", "CREDITO"), Nothing, notaRegistrada.Entidad, notaRegistrada.conciliado)
            nota = notaRegistrada
            Text = "Pagos de la nota " & nota.v_PrefijoTipoNro
            lblComprobante.Text = nota.v_PrefijoTipoNro & " de " & entidad.AyN
            txtConcepto.Text = String.Join(", ", nota.lst_FacturaLinea.Select(Function(l) l.descripcion))
            ' Math.Abs shows the total without its sign; a credit note built by this form has a
            ' negative line price, so its total appears here as a positive amount.
            txtImporte.Text = Math.Abs(nota.v_TotalFactura).ToString("0.00")
            txtConcepto.ReadOnly = True
            txtImporte.ReadOnly = True
            Dim pg = nota.lst_Pago.FirstOrDefault
            ' Only the first payment's instalment count is carried over, and only when above zero;
            ' the due date is not read and stays at today.
            If pg IsNot Nothing AndAlso pg.PagoCtaCte IsNot Nothing AndAlso pg.PagoCtaCte.cuotas > 0 Then nudCuotas.Value = pg.PagoCtaCte.cuotas
        End Sub

        ''' <summary>A new note for the client ent, on the invoice fac where one is given (Nothing: on none).</summary>
        Protected Sub New(tipo As String, fac As factura, ent As entidad, conciliado As Boolean)
            Me.tipo = tipo.ToUpper
            Me.origen = fac
            Me.entidad = ent
            Me.conciliado = conciliado
            Text = "Nota de " & If(Me.tipo = "DEBITO", "débito", "crédito") & " por concepto" & If(conciliado, "", " (prueba)")
            lblComprobante.Text = If(fac Is Nothing, "Cliente: " & ent.AyN, "Sobre " & fac.v_PrefijoTipoNro & " de " & ent.AyN)
            ClientSize = New Size(460, 226)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            ' Each label sits 3 pixels below the y of the field it names, so its text lines up
            ' with the box.
            Dim etiqueta = Function(t As String, y As Integer) New Label With {.Text = t, .Location = New Point(10, y + 3), .AutoSize = True}
            Controls.AddRange({lblComprobante, etiqueta("Concepto", 44), txtConcepto, etiqueta("Importe", 72), txtImporte, etiqueta("Forma de pago", 100), cbxFormaPago,
                               etiqueta("Cuotas", 128), nudCuotas, etiqueta("Vencimiento", 156), dtpVencimiento, btnGuardar, btnCancelar})
            AcceptButton = btnGuardar
            CancelButton = btnCancelar
            dtpVencimiento.Value = ClsMain.FechaHoy
            ' Cash and client current-account methods are offered; the invoice's own method is
            ' added next if it is missing.
            Dim formas = ClsEnumerados.Instancia.Formas_Pago.FindAll(Function(f) f.tipo = "EFECTIVO" OrElse (f.tipo = "CTA CTE" AndAlso f.aplicable = "CLIENTE"))
            ' The invoice's first payment that has a method gives the default; with no invoice or
            ' no such payment this code preselects nothing.
            Dim deOrigen = If(fac Is Nothing, Nothing, fac.lst_Pago.Select(Function(p) p.Forma_pago).FirstOrDefault(Function(f) f IsNot Nothing))
            If deOrigen IsNot Nothing AndAlso Not formas.Exists(Function(f) f.id = deOrigen.id) Then formas.Insert(0, deOrigen)
            cbxFormaPago.DataSource = formas
            If deOrigen IsNot Nothing Then cbxFormaPago.SelectedItem = formas.Find(Function(f) f.id = deOrigen.id)
        End Sub

        Private Sub txtImporte_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtImporte.KeyPress
            ' Each typed character is replaced by what FuncUtiles.contDecimal returns for it, so
            ' that function decides what the amount box accepts.
            e.KeyChar = FuncUtiles.contDecimal(sender, e.KeyChar, False, 2)
        End Sub

        ''' <summary>The note's payment, for its whole total, with the instalments and due date chosen.</summary>
        Private Function Pago(total As Decimal) As pago
            Dim fp = CType(cbxFormaPago.SelectedItem, forma_pago)
            Dim pg As New pago With {.forma_pago_id = fp.id, .importe = total}
            ' Only a current-account payment carries instalments and a due date; a cash payment is
            ' just the method and the amount.
            If fp.tipo = "CTA CTE" Then
                pg.PagoCtaCte.cuotas = CInt(nudCuotas.Value)
                pg.PagoCtaCte.vencimiento = dtpVencimiento.Value.Date
            End If
            Return pg
        End Function

        Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
            If cbxFormaPago.SelectedItem Is Nothing Then
                MessageBox.Show("Indique la forma de pago.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Dim cls As New Global.base.ClsFacturaVta
            ' Payments-only path: the recorded note's payments are all replaced by one for its
            ' total, and concept and amount are not validated since they cannot be edited.
            If nota IsNot Nothing Then
                cls.Factura = nota
                nota.lst_Pago = New List(Of pago) From {Pago(nota.v_TotalFactura)}
                Guardar(cls, Sub() cls.PersistirFacturaSoloPagos())
                Return
            End If
            Dim importe As Decimal
            ' Rejects an empty concept, an amount that does not parse as a decimal in the current
            ' culture, and a zero or negative amount.
            If txtConcepto.Text.Trim = "" OrElse Not Decimal.TryParse(txtImporte.Text, importe) OrElse importe <= 0 Then
                MessageBox.Show("Indique el concepto y el importe de la nota.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            Dim sesion = ClsVariablesSesion.Instancia
            ' The rate is that of the invoice's first line, or 0 if it has no lines; with no
            ' invoice it is 21 for a conciliado note and 0 otherwise.
            Dim iva = If(origen Is Nothing, If(conciliado, 21D, 0D), origen.lst_FacturaLinea.Select(Function(l) l.iva).DefaultIfEmpty(0D).First)
            Dim signo = If(tipo = "DEBITO", 1D, -1D)
            Dim f As factura
            If origen IsNot Nothing Then
                ' Fields not reset below come from origen.Clone; its lines are dropped to make
                ' room for the single concept line.
                f = origen.Clone
                f.lst_FacturaLinea = New List(Of factura_linea)
            Else
                Dim pto = ClsEnumerados.Instancia.PtoVtaFacturacion
                If pto Is Nothing Then
                    MessageBox.Show("La sucursal no tiene un punto de venta para la nota.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
                ' With no invoice the note uses the branch's billing point of sale and the first
                ' voucher type getTipoDeFactura gives for the company's and the client's VAT
                ' conditions.
                f = New factura With {.entidad_id = entidad.id, .Entidad = entidad, .Pto_vta = pto, .conciliado = conciliado,
                                      .tipo = factura.getTipoDeFactura(sesion.Empresa.condicion_iva, entidad.iva).First}
            End If
            With f
                ' id and proceso_id are zeroed so the cloned invoice's identifiers do not carry
                ' into the note.
                .id = 0
                .proceso_id = 0
                .anulado = False
                .adicionales = ""
                .observacion = txtConcepto.Text.Trim
                .fecha = ClsMain.FechaHoy
                .sucursal_id = sesion.Sucursal.id
                .usuario_id = sesion.Usuario.id
                .tipo_factura = If(tipo = "DEBITO", "NOTA DE DEBITO", "NOTA DE CREDITO")
                .EstadoFila = "N"
                Dim linea As New factura_linea With {.cantidad = 1, .descripcion = txtConcepto.Text.Trim, .iva = iva, .moneda_id = 1, .EstadoFila = "N",
                                                     .precio = signo * Math.Round(importe / (1 + iva / 100), 2)}
                .lst_FacturaLinea.Add(linea)
                ' The payment is built after the line is added, so its amount is the total
                ' computed with that line.
                .lst_Pago = New List(Of pago) From {Pago(.v_TotalFactura)}
            End With
            cls.Factura = f
            If tipo = "DEBITO" Then
                ' Only a debit note is numbered here: the point-of-sale number padded to 4 digits
                ' and the number ReturnLastNro returns padded to 8, so 2 and 15 give
                ' "0002-00000015".
                f.nro_factura = FuncUtiles.CerosAIzq(CStr(f.Pto_vta.nro), 4, "0") & "-" & FuncUtiles.CerosAIzq(CStr(f.ReturnLastNro(sesion.Sucursal.id, f.tipo, f.conciliado, f.pto_vta_id)), 8, "0")
                Guardar(cls, Sub() cls.PersistirFacturaVenta(False, True))
            Else
                Guardar(cls, Sub() cls.PersistirNotaCredito())
            End If
        End Sub

        ''' <summary>Runs the writes in the session's transaction; committed, the note is in Tag and the dialog closes with OK.</summary>
        Private Sub Guardar(cls As Global.base.ClsFacturaVta, escribir As Action)
            ' All writes run between IniciarTrn and one Commit; any exception rolls everything
            ' back, shows the message and leaves the dialog open, so Tag and OK are set only after
            ' a commit.
            cls.IniciarTrn()
            Try
                escribir()
                cls.gettrn.Commit()
            Catch ex As Exception
                cls.gettrn.Rollback()
                MessageBox.Show("No se pudo guardar la nota." & vbNewLine & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
            Tag = cls.Factura
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
