' Handles the customer form's pre-invoice (prefactura), account statement, receipt and
' communication-log actions. Grid handlers read the selected row's DataBoundItem and either open a
' modal form or run a transactional operation through Cls or ClsCobranzas. They reload the
' affected lists (BuscarVentas, BuscarRecibos, RefrescarSaldo) only after an OK result or a
' commit. The verCuentaComprobane flag is set by the "view account" buttons and consumed once by
' the next statement search. The communication handlers share ClsCom's current Comunicacion, the
' noRefrescar flag that suppresses dialog redraws during a reload, and the redactando flag that
' HabilitarResponder and InhabilitarResponder toggle.
Imports modComunicacion
Imports System.ComponentModel
Imports modEntities
Imports modFunciones
Imports modPermisos
Imports modReportes
Imports modTesoreria
Imports modVentas

Partial Public Class FrmGestionCliente
    Inherits Form

    ''' <summary>
    ''' Opens the invoice form in test mode for the selected prefactura. A conciliated prefactura
    ''' needs an extra confirmation, and any line whose promotion is "Promocion Especial" blocks the
    ''' test entirely. On OK the sales list is reloaded; on any other result only this prefactura is
    ''' refreshed.
    ''' </summary>
    Private Sub btnFacturarPrueba_Click(sender As Object, e As EventArgs) Handles btnFacturarPrefacturaPrueba.Click

        If dgvPrefactura.CurrentRow Is Nothing Then Exit Sub

        Dim pf = CType(dgvPrefactura.CurrentRow.DataBoundItem, prefactura)

        If pf.conciliado = True Then
            If MessageBox.Show("Atención. La prefactura esta marcada para que se haga la FACTURA CONCILIADA, NO FACTURA(PRUEBA)." & vbCrLf &
                               "Desea continuar de todas formas?", "Prefactura Marcada", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then Exit Sub
        End If

        ' Find returns Nothing when no line matches, so the test goes ahead only with no
        ' special-promotion line. The match is an exact, case-sensitive comparison of descPromo.
        If pf.lst_PrefacturaLinea.Find(Function(x) x.Promocion_linea.descPromo = "Promocion Especial") Is Nothing Then

            pf.Refresh()

            ' MdiParent is cleared because WinForms refuses to show an MDI child form modally with
            ' ShowDialog.
            Dim _frm = New FrmFacturaCliente(pf, False) With {.MdiParent = Nothing}

            If _frm.ShowDialog() = DialogResult.OK Then
                BuscarVentas()
            Else
                pf.Refresh()
            End If
        Else
            MessageBox.Show("No se puede hacer una prueba de facturación cuando en la prefactura hay una PROMOCION ESPECIAL", "Error Descripcion", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the test invoice, except the edit form is built through ClsPermisos.loadForm
    ''' with True before being shown modally.
    ''' </summary>
    Private Sub btnModificarPrefactura_Click(sender As Object, e As EventArgs) Handles btnModificarPrefactura.Click

        If dgvPrefactura.CurrentRow Is Nothing Then Exit Sub

        Dim pf = CType(dgvPrefactura.CurrentRow.DataBoundItem, prefactura)

        pf.Refresh()

        Dim _frm = ClsPermisos.loadForm(New FrmPrefacturaCliente(pf, ClsVariablesSesion.Instancia), True)

        _frm.MdiParent = Nothing

        If _frm.ShowDialog() = DialogResult.OK Then
            BuscarVentas()
        Else
            pf.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The delete runs inside Cls's transaction. A False return and an exception both roll back and
    ''' show the same error. bndEliminado is set only after Commit, so the success message and
    ''' BuscarVentas run outside the Try and never after a rollback.
    ''' </summary>
    Private Sub btnEliminarPrefactura_Click(sender As Object, e As EventArgs) Handles btnEliminarPrefactura.Click
        If dgvPrefactura.CurrentRow Is Nothing Then Exit Sub

        If MessageBox.Show("Eliminar la prefactura seleccionada?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
            Dim bndEliminado As Boolean = False

            Cls.IniciarTrn()
            Try
                If Cls.EliminarPrefactura(CType(dgvPrefactura.CurrentRow.DataBoundItem, prefactura)) Then
                    Cls.gettrn.Commit()
                    bndEliminado = True
                Else
                    Cls.gettrn.Rollback()
                    MessageBox.Show("No se eliminó la Prefactura", "Error Descripcion", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show("No se eliminó la Prefactura", "Error Descripcion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            If bndEliminado Then
                MessageBox.Show("Se eliminó correctamente la Prefactura", "Exito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BuscarVentas()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Every menu item is disabled first, then the actions are re-enabled only for exactly one
    ''' selected row whose prefactura is not annulled. With zero or several rows selected the menu
    ''' opens fully disabled. The modifications-remito item is also made visible here, and this
    ''' handler never hides it again.
    ''' </summary>
    Private Sub cmsPrefactura_Opening(sender As Object, e As CancelEventArgs) Handles cmsPrefactura.Opening

        For Each item As ToolStripItem In cmsPrefactura.Items
            item.Enabled = False
        Next

        If dgvPrefactura.SelectedRows.Count = 1 AndAlso Not CType(dgvPrefactura.CurrentRow.DataBoundItem, prefactura).v_estaAnulada Then
            btnEliminarPrefactura.Enabled = True
            btnFacturarPrefactura.Enabled = True
            btnFacturarPrefacturaPrueba.Enabled = True
            btnModificarPrefactura.Enabled = True

            btnImprimirRemitoSVPF.Enabled = True
            btnImprimirRemitoPF.Enabled = True
            btnImprimirRemitoPrefacturaModificaciones.Visible = True
            btnImprimirRemitoPrefacturaModificaciones.Enabled = True

            btnAnularPrefactura.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Both buttons share this handler and choose the statement version by comparing the sender's
    ''' name. Setting verCuentaComprobane makes the next btnBuscarCuenta_Click filter by the
    ''' selected invoices instead of the plain date range.
    ''' </summary>
    Private Sub btnVerCuentaComprobante_Click(sender As Object, e As EventArgs) Handles btnVerCuentaComprobante.Click, btnVerCuentaComprobantesN.Click

        If sender.name = btnVerCuentaComprobante.Name Then
            cbxTipoEstdoCuenta.SelectedItem = "Version Anterior"
        Else
            cbxTipoEstdoCuenta.SelectedItem = "Version Nueva"
        End If

        verCuentaComprobane = True
        tabGestion.SelectedTab = tbpCuenta
    End Sub

    ''' <summary>
    ''' The combo's text chooses between two report classes. Each branch stops if the viewer's
    ''' ProcessingState equals 1, which the message treats as a report still running.
    ''' </summary>
    Private Sub btnBuscarCuenta_Click(sender As Object, e As EventArgs) Handles btnBuscarCuenta.Click

        If cbxTipoEstdoCuenta.SelectedItem = "Version Nueva" Then


            Dim _report As New rptEstCtaGarsania(ClsVariablesSesion.Instancia)

            If rvCuenta.ProcessingState = 1 Then
                MessageBox.Show("Ya se esta procesando el reporte.")
                Exit Sub
            End If

            ' With the flag set, the report is limited to the invoices selected in dgvFacturas,
            ' and the start date becomes the latest fecha among them. For example, invoices dated
            ' 3 March and 10 May give a start of 10 May. The flag is then cleared so the next
            ' search uses the plain range.
            If verCuentaComprobane Then
                Dim lstFacturas = ArmarListaFacturas()

                dtpDesdeCuenta.Value = lstFacturas.OrderByDescending(Function(f) f.fecha).Select(Function(f) f).ToList.First.fecha
                _report.CargarDatos(dtpDesdeCuenta.Value, dtpHastaCuenta.Value, Cls.Cliente, Nothing, lstFacturas.Select(Function(f) f.nro_factura).ToList)

                verCuentaComprobane = False
            Else
                _report.CargarDatos(dtpDesdeCuenta.Value, dtpHastaCuenta.Value, Cls.Cliente, Nothing, Nothing)
            End If

            rvCuenta.Report = _report
            rvCuenta.RefreshReport()

        Else
            Dim _report As New rptEstadoCuentaBelvitix(ClsVariablesSesion.Instancia)

            If rvCuenta.ProcessingState = 1 Then
                MessageBox.Show("Ya se esta procesando el reporte.")
                Exit Sub
            End If

            ' The older report uses only the current invoice row. Its fecha becomes the start
            ' date, the end is today plus two years, and its nro_factura is the filter.
            If verCuentaComprobane Then
                Dim factura As factura
                factura = dgvFacturas.CurrentRow.DataBoundItem
                dtpDesdeCuenta.Value = factura.fecha
                _report.CargarDatos(dtpDesdeCuenta.Value, ClsMain.FechaHoy.AddYears(2), Cls.Cliente, factura.nro_factura, Nothing)

                verCuentaComprobane = False
            Else
                ' Without the flag, the older report is filtered by the selected empresa with an
                ' empty invoice number.
                Dim empresaSeleccionada As empresa = cbxEmpresa.SelectedItem
                _report.CargarDatos(dtpDesdeCuenta.Value, dtpHastaCuenta.Value, Cls.Cliente, "", empresaSeleccionada)
            End If

            rvCuenta.Report = _report
            rvCuenta.RefreshReport()

        End If

    End Sub

    ''' <summary>
    ''' Collects the bound factura of each selected row in dgvFacturas, and returns an empty list
    ''' when nothing is selected.
    ''' </summary>
    Private Function ArmarListaFacturas() As List(Of factura)
        Dim ds As New List(Of factura)

        If dgvFacturas.SelectedRows.Count = 0 Then Return ds

        For Each row As DataGridViewRow In dgvFacturas.SelectedRows

            ds.Add(row.DataBoundItem)
        Next

        Return ds
    End Function
    Private Sub btnNuevoRecibo_Click(sender As Object, e As EventArgs) Handles btnNuevoRecibo.Click, btnNuevoReciboPrueba.Click
        ' The second argument is True only when the sender is btnNuevoRecibo, so
        ' btnNuevoReciboPrueba passes False. On OK, both the receipt list and the balance are
        ' reloaded.
        Dim form = ClsPermisos.loadForm(New FrmCobranzas(Cls.Cliente, IIf(sender.name = btnNuevoRecibo.Name, True, False), ClsVariablesSesion.Instancia, Nothing, True, True, False), False)
        form.MdiParent = Nothing
        If form.ShowDialog = DialogResult.OK Then
            BuscarRecibos()
            RefrescarSaldo()
        End If
    End Sub

    Private Sub btnAnularRecibo_Click(sender As Object, e As EventArgs) Handles btnAnularRecibo.Click

        ' AndAlso short-circuits: the ANULAR_RECIBO permission is checked first, then exactly one
        ' selected row, and only then is the confirmation shown with the receipt number and
        ' v_total.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ANULAR_RECIBO", True, "", "Creado dinamicamente, agregar descripcion") AndAlso dgvRecibos.SelectedRows.Count = 1 AndAlso MessageBox.Show("Esta seguro que desea anular el Recibo nro: " & CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).nro_recibo & " por un importe total de $" & CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).v_total, "Anular Recibo", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then

            Dim cobranzas As New ClsCobranzas(ClsVariablesSesion.Instancia)
            cobranzas.Recibo = CType(dgvRecibos.CurrentRow.DataBoundItem, recibo)

            Dim bndAnulado As Boolean = False

            ' The annulment runs in ClsCobranzas's own transaction. Any exception rolls back and
            ' shows its message, and the success flag is set only after Commit.
            cobranzas.IniciarTrn()
            Try
                cobranzas.AnularRecibo()
                cobranzas.gettrn.Commit()
                bndAnulado = True
            Catch ex As Exception
                cobranzas.gettrn.Rollback()
                MessageBox.Show(ex.Message)
            End Try

            If bndAnulado Then
                MessageBox.Show("Recibo anulado con exito", "Recibo Anulado", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BuscarRecibos()
                RefrescarSaldo()
            End If
        End If

    End Sub

    Private Sub cmsRecibos_Opening(sender As Object, e As CancelEventArgs) Handles cmsRecibos.Opening
        ' Annulling is offered only when the grid has rows and the current receipt's sucursal_id
        ' equals the session branch's id.
        btnAnularRecibo.Enabled = dgvRecibos.RowCount <> 0 AndAlso CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
    End Sub

    Private Sub dgvRecibos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRecibos.SelectionChanged

        ' With one selected receipt, its lines and payments feed the two detail grids, the group
        ' titles show its number, and Cls.Recibo points at it. Any other selection count clears
        ' the grids, the titles and Cls.Recibo.
        If dgvRecibos.SelectedRows.Count = 1 Then
            dgvReciboLinea.DataSource = CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).lst_ReciboLinea
            dgvPagosRecibo.DataSource = CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).lst_Pago

            gbxReciboLn.Text = "Items del Recibo Nro: " & CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).nro_recibo
            gbxReciboPagos.Text = "Pagos del Recibo Nro: " & CType(dgvRecibos.CurrentRow.DataBoundItem, recibo).nro_recibo

            Cls.Recibo = CType(dgvRecibos.CurrentRow.DataBoundItem, recibo)
        Else
            gbxReciboLn.Text = "Items del Recibo Nro: "
            gbxReciboPagos.Text = "Pagos del Recibo Nro: "

            dgvReciboLinea.DataSource = Nothing
            dgvPagosRecibo.DataSource = Nothing

            Cls.Recibo = Nothing
        End If

    End Sub

    Private Sub ReImprimirReciboToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReImprimirReciboToolStripMenuItem.Click

        ' Reprints the current receipt in a non-modal report window that shares this form's
        ' MdiParent.
        Dim frm As New FrmConsultaReports
        Dim _report As New rptReciboDetallado(ClsVariablesSesion.Instancia)

        _report.CargarDatos(dgvRecibos.CurrentRow.DataBoundItem, False)
        frm.MdiParent = MdiParent
        frm.ReportViewer1.Report = _report
        frm.ReportViewer1.RefreshReport()

        frm.Show()

    End Sub

    ''' <summary>
    ''' Shifts both ends of the range one month, back for pbxComAnt and forward otherwise, then
    ''' reruns the search. AddMonths clamps to the month's end, so 31 March moved back becomes 28 or
    ''' 29 February, and moving forward again gives 28 or 29 March, not 31.
    ''' </summary>
    Private Sub pbxComFechas_Click(sender As Object, e As EventArgs) Handles pbxComSig.Click, pbxComAnt.Click

        Dim signo As Integer = 1
        If sender Is pbxComAnt Then
            signo = signo * -1
        End If

        dtpComDesde.Value = dtpComDesde.Value.AddMonths(signo)
        dtpComHasta.Value = dtpComHasta.Value.AddMonths(signo)

        btnComBuscar_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Loads the customer's communications for the date range into ClsCom.lstComunicacion and binds
    ''' them through bgsComunicacion. An empty result clears the dialog panel and disables replying.
    ''' </summary>
    Private Sub BuscarComunicaciones()
        ClsCom.CargarComunicacionesCliente(dtpComDesde.Value, dtpComHasta.Value, "", 0)

        bgsComunicacion.DataSource = ClsCom.lstComunicacion
        dgvComunicacion.DataSource = bgsComunicacion

        ' ResetBindings forces the grid to reread the list, even when the same list instance is
        ' assigned as DataSource again.
        bgsComunicacion.ResetBindings(False)

        If bgsComunicacion.Count = 0 Then
            pnlDialogos.Controls.Clear()
            btnResponder.Enabled = False
        Else
            btnResponder.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' noRefrescar is held True while rebinding and MoveFirst raise SelectionChanged, so the
    ''' dialogs are not redrawn for each intermediate row. After it is cleared, SelectionChanged is
    ''' invoked once by hand and the rows are painted.
    ''' </summary>
    Private Sub btnComBuscar_Click(sender As Object, e As EventArgs) Handles btnComBuscar.Click

        noRefrescar = True
        BuscarComunicaciones()
        bgsComunicacion.MoveFirst()
        noRefrescar = False
        dgvComunicacion_SelectionChanged(Nothing, Nothing)
        PintarComunicaciones()

    End Sub
    ''' <summary>
    ''' Keeps ClsCom.Comunicacion in step with the current row, or Nothing without one. Dialogs are
    ''' redrawn only when noRefrescar is False.
    ''' </summary>
    Private Sub dgvComunicacion_SelectionChanged(sender As Object, e As EventArgs) Handles dgvComunicacion.SelectionChanged

        If dgvComunicacion.CurrentRow Is Nothing Then
            ClsCom.Comunicacion = Nothing
        Else
            ClsCom.Comunicacion = dgvComunicacion.CurrentRow.DataBoundItem
        End If
        If noRefrescar = False Then MostrarDialogos()
    End Sub
    ''' <summary>
    ''' Every row is reset to the base colors first, so highlights from an earlier search disappear.
    ''' With an empty search box no row is highlighted. The current row always gets its dialogs
    ''' redrawn.
    ''' </summary>
    Private Sub PintarComunicaciones()

        For Each row As DataGridViewRow In dgvComunicacion.Rows

            Dim x = CType(row.DataBoundItem, comunicacion)

            row.DefaultCellStyle.BackColor = backColorCelda
            row.DefaultCellStyle.SelectionBackColor = selBackColCelda

            ' The match is case-insensitive because both sides are upper-cased. For example,
            ' "pago" highlights a row whose category is "Pagos". Otherwise a row matches when any
            ' line's observaciones or motivo description contains the text.
            If txtContenidoCom.TextLength > 0 Then
                'todo lo que ya está
                If x.Comunicacion_cat.descripcion.ToUpper.Contains(txtContenidoCom.Text.ToUpper) Then
                    row.DefaultCellStyle.BackColor = selBackColCelda
                    row.DefaultCellStyle.SelectionBackColor = selBackColCelda
                Else
                    For Each y In x.lst_ComunicacionLinea

                        ' cosas que voy agregando
                        If y.observaciones.ToUpper.Contains(txtContenidoCom.Text.ToUpper) Then
                            row.DefaultCellStyle.BackColor = selBackColCelda
                            row.DefaultCellStyle.SelectionBackColor = selBackColCelda
                            ' Rows other than the current one stop at their first matching line.
                            ' The current row also redraws its dialogs before leaving the loop.
                            If Not row Is dgvComunicacion.CurrentRow Then Exit For
                            MostrarDialogos()
                            Exit For
                            'todo lo que ya está
                        ElseIf y.Motivo.descripcion.ToUpper.Contains(txtContenidoCom.Text.ToUpper) Then
                            row.DefaultCellStyle.BackColor = selBackColCelda
                            row.DefaultCellStyle.SelectionBackColor = selBackColCelda
                            If Not row Is dgvComunicacion.CurrentRow Then Exit For
                            MostrarDialogos()
                            Exit For
                        End If

                    Next
                End If
            End If
            'por si está seleccionada
            If row Is dgvComunicacion.CurrentRow Then
                MostrarDialogos()
            End If
        Next
    End Sub
    ''' <summary>
    ''' FrmIngresar offers the active categories, and the chosen one comes back in its Tag. The
    ''' reply panel then opens with the warning asking for an observation.
    ''' </summary>
    Private Sub btnComNueva_Click(sender As Object, e As EventArgs) Handles btnComNueva.Click

        Dim _new As New FrmIngresar("Nueva entrada en la agenda del socio:",
                                    "Iniciada por",
                                    ClsEnumerados.Instancia.lst_ComunicacionCatActivas, "id", "descripcion", "")
        If _new.ShowDialog() = DialogResult.OK Then
            ClsCom.Comunicacion = Nothing
            ClsCom.Comunicacion.Comunicacion_cat = _new.Tag

            HabilitarResponder(True)
        End If

    End Sub
    Private Sub txtContenidoCom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtContenidoCom.KeyPress
        ' Enter (character 13) reapplies the highlighting over the loaded rows without querying
        ' again.
        If e.KeyChar = ChrW(13) Then
            PintarComunicaciones()
        End If
    End Sub
    ''' <summary>
    ''' The panel is cleared and redrawn for the current communication. ClsCom.DibujarDialogos
    ''' receives the search text and the highlight color, and the status combo shows the
    ''' communication's state name. With no current row, only the binding is reset.
    ''' </summary>
    Private Sub MostrarDialogos()
        btnResponder.ForeColor = Color.Maroon
        btnResponder.Enabled = True
        pnlDialogos.Controls.Clear()
        If dgvComunicacion.CurrentRow IsNot Nothing Then
            cbxRespEstado.Text = ClsCom.Comunicacion.Comunicacion_estado.nombre
            ClsCom.DibujarDialogos(pnlDialogos, My.Resources.Resources.star_on, txtContenidoCom.Text, selBackColCelda, "TODAS", 0)
        Else
            bgsComunicacion.ResetBindings(False)
        End If
    End Sub
    ''' <summary>
    ''' Re-lays out the dialog panels to the container's width. Each Panel becomes the container
    ''' width minus four separacion, its observation box is resized, and its labels and links are
    ''' right-aligned in pairs from the right edge inward. Loose lblFechaHora controls are
    ''' right-aligned too.
    ''' </summary>
    Private Sub RedibujarDialogos()

        For Each ctrl As Control In pnlDialogos.Controls
            If ctrl.GetType = GetType(Panel) Then
                ctrl.Width = pnlDialogos.Width - separacion * 4
                ' These placeholder controls let the positioning lines after the loop run even
                ' when a panel lacks one of the named children.
                Dim lblEntidad As New Control
                Dim lblPara As New Control
                Dim lblRta As New Control
                Dim lblNextRta As New Control
                For Each itm In ctrl.Controls
                    Select Case itm.name
                        Case "lblEntidad"
                            lblPara = itm
                        Case "lblPara"
                            lblEntidad = itm
                        Case "lklCrearTarea"
                            lblRta = itm
                        Case "lklVerTareas"
                            lblNextRta = itm
                        Case "txtObservaciones"
                            itm.width = ctrl.Width - separacion * 2
                            ' The height starts from the line count. Each line wider than the box
                            ' adds Int(measured width / box width) more rows, at 15 pixels per
                            ' row. For example, a 300-pixel box with three lines, one measuring
                            ' 700 pixels, gives 3 + 2 = 5 rows, or 75 pixels.
                            Dim f As Integer = itm.Lines.Length
                            Using g As Graphics = Me.CreateGraphics, fnt As New Font("Verdana", 8)
                                For Each line In itm.Lines
                                    If g.MeasureString(line, fnt).Width > itm.Width Then
                                        f = f + Int(g.MeasureString(line, fnt).Width / itm.Width)
                                    End If
                                    itm.Height = f * 15
                                Next
                            End Using
                    End Select
                Next
                lblPara.Left = ctrl.Width - lblPara.Width - separacion
                lblEntidad.Left = lblPara.Left - lblEntidad.Width - 3
                lblRta.Left = ctrl.Width - lblRta.Width - separacion
                lblNextRta.Left = lblRta.Left - lblNextRta.Width - separacion

            ElseIf ctrl.Name = "lblFechaHora" Then
                ctrl.Left = pnlDialogos.Width - ctrl.Width - separacion * 4
            End If
        Next
    End Sub
    Private Sub spcDialogos_Panel1_SizeChanged(sender As Object, e As EventArgs) Handles spcDialogos.SizeChanged
        ' Each resize of the split container re-lays out the existing dialog controls without
        ' reloading them.
        RedibujarDialogos()
    End Sub

    Private Sub btnResponder_Click(sender As Object, e As EventArgs) Handles btnResponder.Click

        ' While not drafting, the button opens the reply panel. While drafting, it is captioned
        ' "Descartar" and asks before discarding.
        If Not redactando Then
            HabilitarResponder()
        Else
            If MessageBox.Show("¿Desea descartar el diálogo?", "Atención", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                InhabilitarResponder()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leaves drafting mode: clears the entity label, the text and any error, disables the reply
    ''' panel, restores the "Agregar" caption, re-enables the grid and turns off stars 1 to 4.
    ''' </summary>
    Private Sub InhabilitarResponder()

        redactando = False
        lblRespEntidad.Text = ""
        txtRespObservac.Clear()
        pnlResponder.Enabled = False
        btnResponder.Text = "Agregar"
        btnResponder.ForeColor = Color.Maroon
        dgvComunicacion.Enabled = True
        ErrorProvider1.Clear()
        For x As Integer = 1 To 4
            PintarEstrella(x, False)
        Next

    End Sub
    ''' <summary>
    ''' The grid is disabled so the selected communication cannot change while a reply is composed.
    ''' Unchecking cbxContacto raises its CheckedChanged if it was checked, which resets the reply's
    ''' entity. The warning appears only when requested, as from btnComNueva.
    ''' </summary>
    Private Sub HabilitarResponder(Optional mostrarAdvertencia As Boolean = False)

        redactando = True
        pnlResponder.Enabled = True
        cbxContacto.Checked = False
        btnResponder.Text = "Descartar"
        btnRespEnviar.ForeColor = Color.Maroon
        dgvComunicacion.Enabled = False
        PintarEstrella(1, True)
        If mostrarAdvertencia Then
            ErrorProvider1.SetError(txtRespObservac, "Ingrese alguna observación")
        End If
    End Sub
    Private Sub txtRespObservac_Validating(sender As Object, e As CancelEventArgs) Handles txtRespObservac.Validating
        ' This handler only clears the error, once the text is non-blank or the box is disabled.
        ' The error itself is set only by HabilitarResponder.
        If txtRespObservac.Text.Trim.Length > 0 Or txtRespObservac.Enabled = False Then
            ErrorProvider1.SetError(txtRespObservac, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Every toggle resets the reply line's entity to the communication's own entity and clears the
    ''' label. The search button is enabled only while the box is checked.
    ''' </summary>
    Private Sub cbxContacto_CheckedChanged(sender As Object, e As EventArgs) Handles cbxContacto.CheckedChanged
        With ClsCom.Comunicacion_linea
            .Entidad = .Comunicacion.Entidad
            .entidad_id = .Comunicacion.entidad_id
            lblRespEntidad.Text = ""
        End With
        If cbxContacto.Checked = True Then
            btnRespBuscar.Enabled = True
        Else
            btnRespBuscar.Enabled = False
        End If
    End Sub
End Class
