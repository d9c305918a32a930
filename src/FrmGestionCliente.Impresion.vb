' Prints sales documents from the customer management form and handles several smaller form
' events. A single click handler picks the report by the button that raised it and by the state of
' the selected invoice: a fiscal invoice, a preprinted layout, a checkbook, or a delivery note
' with or without prices. For the delivery note built from an invoice, cargarDatosRemito runs
' three prompt functions in sequence, writes the answers as extra fields on the invoice or
' pre-invoice, saves the invoice, shows the report and reloads the sales grid. The other handlers
' cover batch agreement updates, instalment edits, context menu states and an F12 accounting-entry
' report.
Imports System.ComponentModel
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modReportes
Imports modTesoreria
Imports modVentas

Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Eventos"

    ''' <summary>
    ''' One handler serves all five print buttons and tells them apart with the late-bound
    ''' sender.name. The invoice button reaches the invoice branch only when Fac.conciliado is set.
    ''' Otherwise it falls through the ElseIf chain to the final Else, which is also where
    ''' btnImprimirRemito lands: a plain rptComprobanteVenta with False as its second argument.
    ''' </summary>
    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimirFactura.Click,
                                                                             btnImprimirRemito.Click,
                                                                             btnImprimirChequera.Click,
                                                                             btnImprimirRemitoSinValor.Click,
                                                                             btnImprimirRemitoFactura.Click
        If dgvFacturas.CurrentRow Is Nothing OrElse dgvFacturas.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        Dim Fac As factura
        Fac = dgvFacturas.CurrentRow.DataBoundItem
        Dim frm As New modReportes.FrmConsultaReports
        If sender.name = btnImprimirFactura.Name And Fac.conciliado Then
            ' A non-zero length converts to True. An invoice with a CAE goes to ClsFacturaVta's
            ' own printing; one without a CAE is loaded into the preprinted report and shown in
            ' the shared viewer form.
            If Fac.v_CAE.Length Then
                Dim Cls As New ClsFacturaVta With {.Factura = Fac}
                Cls.ImprimirReporteComprobanteVenta(False, True, False)
            Else
                Dim facturaRep As New rptFacturaPreImpresoOyDBelvitix(ClsVariablesSesion.Instancia)
                facturaRep.CargarDatos(dgvFacturas.CurrentRow.DataBoundItem)
                frm.ReportViewer1.Report = facturaRep
                frm.ReportViewer1.RefreshReport()
                frm.Show()
            End If
        ElseIf sender.name = btnImprimirChequera.Name Then
            Dim facturaRep As New rptChequeraFacturaVta(ClsVariablesSesion.Instancia)
            facturaRep.CargarDatos(dgvFacturas.CurrentRow.DataBoundItem)
            frm.ReportViewer1.Report = facturaRep
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        ElseIf sender.name = btnImprimirRemitoSinValor.Name Then
            Dim facturaRep As New rptComprobanteVenta(ClsVariablesSesion.Instancia)
            ' Same report class as the final Else, but passing True, which is the only difference
            ' between the valued and the valueless delivery note here.
            facturaRep.CargarDatos(CType(dgvFacturas.CurrentRow.DataBoundItem, factura), True, Nothing)
            frm.ReportViewer1.Report = facturaRep
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        ElseIf sender.name = btnImprimirRemitoFactura.Name Then
            ' Assigning Nothing to an Integer or Decimal yields 0, so these start at zero and
            ' empty text until a prompt or the stored fields fill them.
            Dim Cantidad As Integer = Nothing
            Dim valorDeclarado As Decimal = Nothing
            Dim transporte As String = Nothing
            Dim descripcion As String = Nothing

            ' With no stored declared value the full prompt sequence runs. Each print through
            ' cargarDatosRemito writes this key, so later clicks normally reach the question below
            ' instead.
            If String.IsNullOrWhiteSpace(Fac.getAdicional("valor_declarado_remito")) Then
                cargarDatosRemito(frm, Fac, Cantidad, valorDeclarado, transporte, descripcion, False)
            Else
                ' No is the default button. Answering No reuses the stored description, quantity,
                ' transport and value and passes reimpresion=True, which skips every prompt.
                If MessageBox.Show("¿Desea modificar los datos del último remito impreso?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    cargarDatosRemito(frm, Fac, Cantidad, valorDeclarado, transporte, descripcion, False)
                Else
                    descripcion = Fac.getAdicional("descripcion_linea_remito")
                    ' An empty stored quantity becomes 0, and any other text goes through CInt.
                    Cantidad = If(Fac.getAdicional("cantidad_linea_remito") = "", 0, CInt(Fac.getAdicional("cantidad_linea_remito")))
                    transporte = Fac.getAdicional("transporte_remito")
                    If Fac.getAdicional("valor_declarado_remito") = "" Then
                        valorDeclarado = Fac.v_TotalFactura
                    Else
                        ' A stored value of 0 falls back to the invoice total, so "0" gives
                        ' v_TotalFactura and "1500" gives 1500.
                        If CDbl(Fac.getAdicional("valor_declarado_remito")) = 0 Then valorDeclarado = Fac.v_TotalFactura Else valorDeclarado = CDec(Fac.getAdicional("valor_declarado_remito"))
                    End If
                    cargarDatosRemito(frm, Fac, Cantidad, valorDeclarado, transporte, descripcion, True)
                End If
            End If


        Else
            Dim facturaRep As New rptComprobanteVenta(ClsVariablesSesion.Instancia)
            facturaRep.CargarDatos(dgvFacturas.CurrentRow.DataBoundItem, False, Nothing)
            frm.ReportViewer1.Report = facturaRep
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the invoice and pre-invoice paths, where preFac being Nothing selects the invoice
    ''' path. frm is the viewer form created by the caller and is only filled and shown here.
    ''' </summary>
    Private Sub cargarDatosRemito(ByRef frm As modReportes.FrmConsultaReports, ByVal fac As factura, ByVal Cantidad As Integer, ByVal valorDeclarado As Decimal, ByVal transporte As String, ByVal descripcion As String, Optional ByVal reimpresion As Boolean = True, Optional ByVal preFac As prefactura = Nothing)
        ' AndAlso binds tighter than OrElse, so this reads as reimpresion OrElse (all three
        ' prompts succeed). The prompts run left to right, and the first one that returns False
        ' stops the rest and prints nothing. The ByVal arguments are passed ByRef into the prompt
        ' functions, so their answers are the values used below.
        If reimpresion OrElse DescripcionLineaRemFact(descripcion, Cantidad, fac, preFac) AndAlso TransporteRemFact(transporte, fac, preFac) AndAlso ValorDeclaradoRemFact(valorDeclarado, fac, preFac) Then
            Dim facturaRep As New rptRemitoDistrBelvitix
            Dim FacCls As New ClsFacturaVta

            If preFac Is Nothing Then
                FacCls.Factura = fac
                FacCls.Factura.setAdicional("descripcion_linea_remito", descripcion)
                ' Zero is stored as an empty string, which the caller's reprint path and
                ' DescripcionLineaRemFact both read back as "no stored quantity".
                If Cantidad > 0 Then
                    FacCls.Factura.setAdicional("cantidad_linea_remito", CStr(Cantidad))
                Else
                    FacCls.Factura.setAdicional("cantidad_linea_remito", "")
                End If
                ' A non-positive declared value is stored as 0D, and readers of this key treat 0
                ' as "use the document total".
                If valorDeclarado > 0 Then
                    FacCls.Factura.setAdicional("valor_declarado_remito", valorDeclarado)
                Else
                    FacCls.Factura.setAdicional("valor_declarado_remito", 0D)
                End If
                FacCls.Factura.setAdicional("transporte_remito", transporte)

                ' Saves the invoice with the new extra fields before printing, so the next click
                ' finds them and offers the reprint question.
                FacCls.ActualizarFactura()
                facturaRep.CargarDatos(fac, ObservacionRemFact(fac), descripcion, Cantidad, valorDeclarado, transporte)

                frm.ReportViewer1.Report = facturaRep
                frm.ReportViewer1.RefreshReport()
                frm.Show()
                ' Reloads the sales list after the report is shown.
                BuscarVentas()

            Else
                FacCls.Prefactura = preFac
                FacCls.Prefactura.setAdicional("descripcion_linea_remito", descripcion)
                If Cantidad > 0 Then
                    FacCls.Prefactura.setAdicional("cantidad_linea_remito", CStr(Cantidad))
                Else
                    FacCls.Prefactura.setAdicional("cantidad_linea_remito", "")
                End If
                If valorDeclarado > 0 Then
                    FacCls.Prefactura.setAdicional("valor_declarado_remito", valorDeclarado)
                Else
                    FacCls.Prefactura.setAdicional("valor_declarado_remito", 0D)
                End If
                FacCls.Prefactura.setAdicional("transporte_remito", transporte)
                facturaRep.CargarDatos(preFac, ObservacionRemPrefFact(preFac), descripcion, Cantidad, valorDeclarado, transporte)
                frm.ReportViewer1.Report = facturaRep
                frm.ReportViewer1.RefreshReport()
                frm.Show()
                BuscarVentas()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns False when either dialog is cancelled, which aborts the print in cargarDatosRemito.
    ''' Facturado is typed Object, so getAdicional and lst_Productos_stk are resolved late on
    ''' whichever document was passed.
    ''' </summary>
    Private Function DescripcionLineaRemFact(ByRef descripcion As String, ByRef cantidad As Integer, ByVal factura As factura, Optional ByVal preFac As prefactura = Nothing) As Boolean
        Dim Facturado As Object
        If preFac Is Nothing Then
            Facturado = factura
        Else
            Facturado = preFac
        End If

        Dim Frm As FrmIngresar
        ' Answering No here means a summarised single line: a free-text description and then a
        ' quantity. Answering Yes (the default) sets an empty description and zero quantity, which
        ' the report receives for the detailed form.
        If MessageBox.Show("¿Desea Imprimir Detallado?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button1) = DialogResult.No Then
            Frm = New FrmIngresar("Cargue los datos del producto", "Descripción", Facturado.getAdicional("descripcion_linea_remito"), "S"c, 0, True, True)
            ClsEstilo.AplicarEstilo(Frm, ClsVariablesSesion.Instancia)

            If Frm.ShowDialog = DialogResult.OK Then
                If String.IsNullOrWhiteSpace(Frm.Tag) Then
                    ' A blank entry defaults to "Bulto".
                    descripcion = "Bulto"
                Else
                    descripcion = Frm.Tag
                End If
                ' The default quantity is the stored one, or, when none is stored, the number of
                ' entries in lst_Productos_stk. For example, three stock lines and no stored value
                ' proposes 3.
                Dim Cant As Integer = If(Facturado.getAdicional("cantidad_linea_remito") = "", Facturado.lst_Productos_stk.Count, CInt(Facturado.getAdicional("cantidad_linea_remito")))
                Dim FrmI As New FrmIngresar("Cargue la cantidad del producto", "Cantidad", Cant, "I"c, 0, True, False)
                ClsEstilo.AplicarEstilo(FrmI, ClsVariablesSesion.Instancia)

                If FrmI.ShowDialog = DialogResult.OK Then
                    ' The dialog returns its value in Tag, and the assignment converts it to
                    ' Integer.
                    cantidad = FrmI.Tag
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else

            descripcion = ""
            cantidad = 0
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeping the transport (No, the default) takes the customer's "Transporte" field. If that is
    ''' blank, the user must confirm continuing, and declining returns False and stops the print.
    ''' </summary>
    Private Function TransporteRemFact(ByRef transporte As String, ByVal factura As factura, Optional ByVal preFac As prefactura = Nothing) As Boolean
        Dim Facturado As Object
        If preFac Is Nothing Then
            Facturado = factura
        Else
            Facturado = preFac
        End If

        If MessageBox.Show("¿Desea Cambiar el Transporte?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            transporte = Facturado.Cliente.getAdicional("Transporte")
            If String.IsNullOrWhiteSpace(transporte) Then
                If MessageBox.Show("¿No se cargaron los datos de la transportadora para este cliente desea seguir?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return False
                End If
            End If

        Else
            ' The edit dialog proposes the transport stored on the document by an earlier print,
            ' falling back to the customer's default.
            Dim valorPredeterminado As Object = If(String.IsNullOrWhiteSpace(Facturado.getAdicional("transporte_remito")), Facturado.Cliente.getAdicional("Transporte"), Facturado.getAdicional("transporte_remito"))
            Dim Frm As New FrmIngresar("Indique los datos del transporte", "Descripción", valorPredeterminado, "V"c, 0, False, True)
            ClsEstilo.AplicarEstilo(Frm, ClsVariablesSesion.Instancia)

            If Frm.ShowDialog = DialogResult.OK Then
                transporte = Frm.Tag
            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The invoice and pre-invoice branches are the same except that the invoice uses
    ''' v_TotalFactura and the pre-invoice uses v_Total. Declining the change declares the full
    ''' total, and cancelling the dialog returns False.
    ''' </summary>
    Private Function ValorDeclaradoRemFact(ByRef valorDeclarado As Decimal, ByVal factura As factura, Optional ByVal preFac As prefactura = Nothing) As Boolean
        If preFac Is Nothing Then
            If MessageBox.Show("¿Desea cambiar el valor Declarado?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim vPredet As Decimal
                ' The proposed value is the stored one unless it is empty or 0, in which case the
                ' document total is used.
                If factura.getAdicional("valor_declarado_remito") = "" Then
                    vPredet = factura.v_TotalFactura
                Else
                    If CDbl(factura.getAdicional("valor_declarado_remito")) = 0 Then vPredet = factura.v_TotalFactura Else vPredet = CDec(factura.getAdicional("valor_declarado_remito"))
                End If

                Dim Frm As New FrmIngresar("Declare el Valor de los Productos", "Valor", vPredet, "D"c, 0, True, True)
                ClsEstilo.AplicarEstilo(Frm, ClsVariablesSesion.Instancia)

                If Frm.ShowDialog = DialogResult.OK Then
                    ' Tag is converted with CDec, so the dialog's "D" mode is expected to return a
                    ' decimal value.
                    valorDeclarado = CDec(Frm.Tag)
                Else
                    Return False
                End If
            Else
                valorDeclarado = factura.v_TotalFactura
            End If
        Else
            If MessageBox.Show("¿Desea cambiar el valor Declarado?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim vPredet As Decimal
                If preFac.getAdicional("valor_declarado_remito") = "" Then
                    vPredet = preFac.v_Total
                Else
                    If CDbl(preFac.getAdicional("valor_declarado_remito")) = 0 Then vPredet = preFac.v_Total Else vPredet = CDec(preFac.getAdicional("valor_declarado_remito"))
                End If

                Dim Frm As New FrmIngresar("Declare el Valor de los Productos", "Valor", vPredet, "D"c, 0, True, True)
                ClsEstilo.AplicarEstilo(Frm, ClsVariablesSesion.Instancia)

                If Frm.ShowDialog = DialogResult.OK Then
                    valorDeclarado = CDec(Frm.Tag)
                Else
                    Return False
                End If
            Else
                valorDeclarado = preFac.v_Total
            End If
        End If

        Return True
    End Function

    Private Function ObservacionRemFact(ByVal Fac As factura) As String
        ' Builds the remito observation text. It has three lines ending in NewLine (CUIT and
        ' client; address with province and locality; phone), then "Condición Cliente: X "
        ' followed on the same last line by "Condiciones de Venta: Y".
        Return String.Concat(String.Concat(String.Concat(String.Format("CUIT:{0} / Cliente: {1}{2}", Fac.v_cuitOdni, Fac.Entidad.ApeyNom, Environment.NewLine) + String.Format("Domicilio: {0} / {1} / {2}{3}", Fac.Entidad.domicilio, Fac.Entidad.Localidad.Provincia.nombre, Fac.Entidad.Localidad.nombre, Environment.NewLine), String.Format("Teléfono: {0}{1}", Fac.Entidad.v_telefonosLinea, Environment.NewLine)), String.Format("Condición Cliente: {0} ", Fac.Entidad.iva)), String.Format("Condiciones de Venta: {0}", Fac.vDetalleFormaPago))
    End Function

    Private Function ObservacionRemPrefFact(ByVal Fac As prefactura) As String
        ' Same layout as ObservacionRemFact, but it reads the CUIT from Entidad.cuitOdni and has
        ' no sale-conditions segment.
        Return String.Concat(String.Concat(String.Format("CUIT:{0} / Cliente: {1}{2}", Fac.Entidad.cuitOdni, Fac.Entidad.ApeyNom, Environment.NewLine) + String.Format("Domicilio: {0} / {1} / {2}{3}", Fac.Entidad.domicilio, Fac.Entidad.Localidad.Provincia.nombre, Fac.Entidad.Localidad.nombre, Environment.NewLine), String.Format("Teléfono: {0}{1}", Fac.Entidad.v_telefonosLinea, Environment.NewLine)), String.Format("Condición Cliente: {0} ", Fac.Entidad.iva))
    End Function

    ''' <summary>
    ''' Returns True without touching numeroRemito when Remito is Nothing or its id is not positive.
    ''' Otherwise it proposes a number and returns False only if the dialog is cancelled.
    ''' </summary>
    Private Function NroRemFactura(ByVal Remito As remito, ByRef numeroRemito As String) As Boolean
        Dim ultimoRemito As Integer
        If Remito IsNot Nothing Then
            If Remito.id > 0 Then
                ' Picks the point of sale that is conciliado, belongs to the session's branch and
                ' has adicional REMITO = "1". Its id is used to ask Remito for the last number
                ' issued there.
                Dim sd1 As Integer = ClsEnumerados.Instancia.lstPtoVta.Find(Function(x) x.conciliado And x.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id And x.hasAdicional("REMITO", "1")).id
                If sd1 > 0 Then
                    ultimoRemito = FuncUtiles.CerosAIzq(Remito.ReturnLastNro(sd1, False), 8, "0", True)
                End If
                Dim Frm As New FrmIngresar("Informe el Numero del Remito", "Numero", ultimoRemito, "I"c, 0, False, True)
                ClsEstilo.AplicarEstilo(Frm, ClsVariablesSesion.Instancia)

                If Frm.ShowDialog = DialogResult.OK Then
                    ' The entered number is passed through FuncUtiles.CerosAIzq with width 8 and
                    ' fill "0" before it is returned through numeroRemito.
                    numeroRemito = FuncUtiles.CerosAIzq(Frm.Tag, 8, "0", True)
                Else
                    Return False
                End If

            End If
        End If
        Return True
    End Function

    Private Sub btnModificarConvenioPorLote_Click(sender As Object, e As EventArgs) Handles btnModificarConvenioPorLote.Click
        ' No is the default. Any exception from the batch update is shown as its message, so
        ' nothing propagates out of the click.
        If MessageBox.Show("¿Está seguro de que desea actaulizar los convenios?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            Try
                Cls.ModificarConveniosPorLote()
                MessageBox.Show("Facturas modificadas al convenio correspondiente", "Modificado", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub FrmGestionCliente_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The sales tab is selected only if it is present, since TabPages may not contain it.
        ' SeleccionarPestania then runs either way.
        If Me.tabGestion.TabPages.Contains(tbpVentas) Then
            Me.tabGestion.SelectedTab = tbpVentas
        End If
        SeleccionarPestania()
    End Sub

    Private Sub btnModificarCuotas_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Both buttons open the same dialog after the permission check. The test button passes
    ''' liquidarConciliadas=False and the other passes True.
    ''' </summary>
    Private Sub btnModificarCuotasConciliadas_Click(sender As Object, e As EventArgs) Handles btnModificarCuotasConciliadas.Click, btnModificarCuotasPrueba.Click
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR CUOTAS CLIENTE", True, "", "Creado dinamicamente, agregar descripcion") Then
            Dim liquidarConciliadas = IIf(sender.name = btnModificarCuotasPrueba.Name, False, True)
            Dim frm As Form = New DlgCuotasCliModificar(ClsVariablesSesion.Instancia, Cls.Cliente, liquidarConciliadas, True)
            frm.MdiParent = Nothing
            ' On OK it reloads sales, refreshes the balance and calls the selection handler with
            ' Nothing arguments so the detail panes reload for the current row.
            If frm.ShowDialog = DialogResult.OK Then
                BuscarVentas()
                RefrescarSaldo()
                dgvFacturas_SelectionChanged(Nothing, Nothing)
            End If
        End If

    End Sub

    Private Sub btnImprimirFE_Click(sender As Object, e As EventArgs)

    End Sub


#End Region

    ''' <summary>
    ''' Cancels the menu when no line is selected. Ver Agrupación is enabled only for lines with a
    ''' stock product id above zero and when the current invoice is not a credit note.
    ''' </summary>
    Private Sub cmsFacturaLineas_Opening(sender As Object, e As CancelEventArgs) Handles cmsFacturaLineas.Opening
        If dgvFacturaLineas.CurrentRow Is Nothing Then
            e.Cancel = True
            Return
        End If

        btnFLVerAgrupacion.Enabled = If(dgvFacturaLineas.CurrentRow.DataBoundItem.producto_stk_id > 0 AndAlso ClsFacVta.Factura.tipo <> "NOTA DE CREDITO", True, False)
    End Sub

    ''' <summary>
    ''' Sets the same btnFLVerAgrupacion item as the invoice-line menu, here based only on the
    ''' pre-invoice line's stock product id.
    ''' </summary>
    Private Sub cmsPrefacturaLinea_Opening(sender As Object, e As CancelEventArgs) Handles cmsPrefacturaLinea.Opening
        If dgvPrefacturaLineas.CurrentRow Is Nothing Then
            e.Cancel = True
            Return
        End If

        btnFLVerAgrupacion.Enabled = If(dgvPrefacturaLineas.CurrentRow.DataBoundItem.producto_stk_id > 0, True, False)
    End Sub

    ''' <summary>
    ''' F12 on either grid, after the accounting-entry permission check, opens the report for the
    ''' current invoice (ClsFacVta.Factura) or the current receipt (Cls.Recibo).
    ''' </summary>
    Private Sub dgvFacturas_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvFacturas.KeyDown, dgvRecibos.KeyDown
        Select Case e.KeyCode
            Case Keys.F12
                If usuario_autorizado.EstaAutorizado("REPORTE ASIENTO CONTABLE", "Habilita a ver el asiento contable de una operación.", 0) Then

                    If sender Is dgvFacturas Then
                        If dgvFacturas.CurrentRow IsNot Nothing Then ClsReportes.reporteOperacionInterna(ClsFacVta.Factura, ClsVariablesSesion.Instancia)

                    ElseIf sender Is dgvRecibos Then
                        ' For receipts, Cls.Recibo.id is used as a Boolean, so an id of 0 shows
                        ' nothing.
                        If dgvRecibos.CurrentRow IsNot Nothing AndAlso Cls.Recibo.id Then ClsReportes.reporteOperacionInterna(Cls.Recibo, ClsVariablesSesion.Instancia)
                    End If
                End If
        End Select
    End Sub

End Class
