' Handles the modification actions of a customer management form: replying to a communication
' (responsible entity, a one-to-four star rating, state and motive), editing the customer, and
' changing, reposting or deleting the customer's invoices, receipts and debit or credit notes.
' Most invoice actions follow one path: require a selected grid row, re-read the invoice with
' VerificarFacturaSinCambios to catch stale data, ask for confirmation, then run the change in a
' transaction that is committed on success or rolled back with the error shown. After a successful
' change the handlers re-query the affected list (BuscarVentas, BuscarRecibos,
' BuscarComunicaciones) and, in several cases, the balance with RefrescarSaldo. The star rating
' shares state through estrellaActiva and ClsCom.Comunicacion_linea.valoracion: hovering paints
' stars provisionally, a click fixes estrellaActiva, and leaving repaints from it.
Imports modEntidad
Imports modEntities
Imports modTesoreria
Imports modPermisos
Imports modVentas
Imports modFunciones
Imports MySql.Data.MySqlClient

Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

#Region "Inicializacion Formulario"

#End Region

    ''' <summary>
    ''' Opens the relation picker for the customer's entity; on OK the dialog's Tag carries the
    ''' chosen entity, which becomes the responsible entity of the line being answered. Setting
    ''' entidad_id here keeps AgregarDialogo from falling back to the communication's entity.
    ''' </summary>
    Private Sub btnRespBuscar_Click(sender As Object, e As EventArgs) Handles btnRespBuscar.Click
        Dim frm As Form = ClsPermisos.loadForm(New FrmEntidadRelacion(Cls.Cliente.Entidad, Cls.Cliente.Entidad.lst_Relacion), True)
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ClsCom.Comunicacion_linea.entidad_id = frm.Tag.id
            ClsCom.Comunicacion_linea.Entidad = frm.Tag
            lblRespEntidad.Text = ClsCom.Comunicacion_linea.Entidad.AyN
        End If
    End Sub
    ''' <summary>
    ''' Observations are required: empty text flags the box through the ErrorProvider and stops
    ''' before anything is saved. After saving, noRefrescar stays True while the list is reloaded
    ''' and moved to its first row, and the selection handler is then invoked directly once the flag
    ''' is cleared.
    ''' </summary>
    Private Sub btnRespEnviar_Click(sender As Object, e As EventArgs) Handles btnRespEnviar.Click
        If txtRespObservac.Text = "" Then
            ErrorProvider1.SetError(txtRespObservac, "Ingrese alguna observación")
            Exit Sub
        End If
        AgregarDialogo()
        InhabilitarResponder()
        noRefrescar = True
        BuscarComunicaciones()
        bgsComunicacion.MoveFirst()
        noRefrescar = False
        dgvComunicacion_SelectionChanged(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Fills ClsCom.Comunicacion_linea from the reply controls and persists it together with its
    ''' parent communication.
    ''' </summary>
    Private Sub AgregarDialogo()
        With ClsCom.Comunicacion_linea
            .Comunicacion = ClsCom.Comunicacion
            .comunicacion_id = ClsCom.Comunicacion.id
            ' A state must be selected in cbxRespEstado; its id becomes the state of the whole
            ' communication, not just of the line.
            .Comunicacion.comunicacion_estado_id = CType(cbxRespEstado.SelectedItem, comunicacion_estado).id
            ' An id greater than zero means the communication already exists and is marked "U";
            ' otherwise it is marked "N" and takes the customer's entity and the id of its
            ' category object.
            If ClsCom.Comunicacion.id > 0 Then 'Esta modificando la comunicacion
                .Comunicacion.EstadoFila = "U"c
            Else 'Es nueva
                .Comunicacion.EstadoFila = "N"c
                .Comunicacion.entidad_id = ClsCom.Cliente.entidad_id
                .Comunicacion.comunicacion_cat_id = .Comunicacion.Comunicacion_cat.id
            End If
            ' When no responsible entity was picked (entidad_id still 0), the line inherits the
            ' communication's entity.
            If .entidad_id = 0 Then
                .Entidad = .Comunicacion.Entidad
                .entidad_id = .Comunicacion.entidad_id
            End If
            ' The author and timestamp come from the session rather than from the form, so the
            ' line records the logged-in user and the session's date and time.
            .Usuario = ClsVariablesSesion.Instancia.Usuario
            .usuario_id = CType(ClsVariablesSesion.Instancia.Usuario, entidad).id
            .motivo_id = cbxRespMotivo.SelectedValue
            .observaciones = txtRespObservac.Text
            .fechahora = ClsVariablesSesion.Instancia.FechaHora
            ' Only the first task of each existing line that has tasks is copied. Example: lines
            ' holding [t1, t2] and [t3] add t1 and t3 to the new line's tasks.
            If .Comunicacion.lst_ComunicacionLinea.Exists(Function(x) x.lst_Tarea.Count > 0) Then
                Dim lstTareasCompletas = (From cl In .Comunicacion.lst_ComunicacionLinea
                                          Where cl.lst_Tarea.Count > 0
                                          Select (cl.lst_Tarea.First)).ToList
                .lst_Tarea.AddRange(lstTareasCompletas)
            End If
        End With
        ' Saving happens only after every field above is set; the caller disables the reply
        ' controls and reloads afterwards.
        ClsCom.PersistirComunicacion(0)
    End Sub
    ''' <summary>
    ''' The star number is the last character of the control name, so hovering pbxStar3 lights stars
    ''' 1 to 3 and dims star 4. Disabled stars do not react.
    ''' </summary>
    Private Sub pbxStar_MouseEnter(sender As Object, e As EventArgs) Handles pbxStar1.MouseEnter, pbxStar2.MouseEnter, pbxStar3.MouseEnter, pbxStar4.MouseEnter
        Dim pbx As PictureBox = sender
        If pbx.Enabled Then
            ' The one-character substring is converted implicitly to Integer, which works because
            ' every handled name ends in a digit from 1 to 4.
            Dim Nro As Integer = pbx.Name.Substring(pbx.Name.Length - 1)
            For n = 1 To 4
                PintarEstrella(n, n <= Nro)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Searches pnlResponder's direct children only (second argument False) for pbxStar plus the
    ''' number. A name that isn't found is ignored.
    ''' </summary>
    Private Sub PintarEstrella(ByVal nro As Integer, ByVal Activar As Boolean)
        Dim lst = pnlResponder.Controls.Find("pbxStar" & nro.ToString.Trim, False)
        If lst.Count > 0 Then
            Dim picture As PictureBox = CType(lst.First, PictureBox)
            If Activar Then
                picture.Image = My.Resources.Resources.star_on
                ' Each lit star writes its tooltip text into valoracion. Stars are painted from 1
                ' to 4, so the highest lit star wins: hovering star 3 leaves star 3's tooltip in
                ' valoracion. When no star is lit, valoracion keeps its previous value.
                ClsCom.Comunicacion_linea.valoracion = ToolTip1.GetToolTip(lst.First)
            Else
                picture.Image = My.Resources.Resources.star_off
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 7 is the character right after the seven letters of "pbxStar", so clicking pbxStar2
    ''' sets estrellaActiva to 2. The IsNumeric check skips any name without a digit there.
    ''' </summary>
    Private Sub pbxStar_Click(sender As Object, e As EventArgs) Handles pbxStar1.Click, pbxStar2.Click, pbxStar3.Click, pbxStar4.Click
        Dim pbx As PictureBox = sender
        If pbx.Enabled Then
            If IsNumeric(pbx.Name.Substring(7, 1)) Then
                estrellaActiva = pbx.Name.Substring(7, 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Repaints from the committed rating, undoing the hover preview. With estrellaActiva at 0 all
    ''' four stars go dark.
    ''' </summary>
    Private Sub pbxStar_MouseLeave(sender As Object, e As EventArgs) Handles pbxStar1.MouseLeave, pbxStar2.MouseLeave, pbxStar3.MouseLeave, pbxStar4.MouseLeave
        Dim pbx As PictureBox = sender
        If pbx.Enabled Then
            For n = 1 To 4
                PintarEstrella(n, n <= estrellaActiva)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Opens the associate editor for the current customer; on OK its Tag holds the edited
    ''' customer, which replaces Cls.Cliente and is then refreshed.
    ''' </summary>
    Private Sub btnModificarCliente_Click(sender As Object, e As EventArgs) Handles btnModificarCliente.Click
        Dim frm As Form = New Form
        frm = ClsPermisos.loadForm(New FrmAsociado(Cls.Cliente), True)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cls.Cliente = Nothing
            Cls.Cliente = CType(frm.Tag, cliente)
            Cls.Cliente.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Reposts the accounting entry of the selected invoice after the staleness check. The default
    ''' button is No (Button2), so pressing Enter cancels.
    ''' </summary>
    Private Sub btnReasiento_Click(sender As Object, e As EventArgs) Handles btnReasiento.Click
        If dgvFacturas.CurrentRow Is Nothing OrElse dgvFacturas.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        If Not VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then Exit Sub
        If (MessageBox.Show("¿Está seguro de que desea hacer el reasiento la factura?",
                            "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes) Then
            ' The transaction is opened on Cls, and commit or rollback also go through Cls.gettrn,
            ' while the repost itself runs through a new ClsFacturaVta that holds the grid's
            ' invoice object.
            Cls.IniciarTrn()
            Try
                Dim cFac As New ClsFacturaVta
                cFac.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)
                cFac.ReAsiento()

                Cls.gettrn.Commit()
                MessageBox.Show("Reasiento generado con éxito", "Re Asiento", MessageBoxButtons.OK, MessageBoxIcon.Information)
                RefrescarSaldo()

            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show("Error en el Reasiento" & vbCrLf & ex.Message, "Re Asiento", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected invoice. An invoice with an associated receipt is refused before any
    ''' transaction starts.
    ''' </summary>
    Private Sub btnEliminarFactura_Click(sender As Object, e As EventArgs) Handles btnEliminarFactura.Click
        If dgvFacturas.CurrentRow Is Nothing OrElse dgvFacturas.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        If Not VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then Exit Sub
        If (MessageBox.Show("¿Está seguro de que desea eliminar la factura?",
                            "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes) Then

            Dim cFactura As New ClsFacturaVta
            cFactura.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)

            If cFactura.Factura.vTieneReciboAsociado Then
                MessageBox.Show("No se puede eliminar la factura ya que tiene recibos asociados.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            ' On success the sales list is re-queried and the balance refreshed; on failure the
            ' transaction is rolled back and the lists stay as they were.
            cFactura.IniciarTrn()
            Try
                cFactura.EliminarFactura()
                cFactura.gettrn.Commit()
                MessageBox.Show("La factura se ha eliminado con éxito", "Eliminar Factura", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BuscarVentas()
                RefrescarSaldo()
            Catch ex As Exception
                cFactura.gettrn.Rollback()
                MessageBox.Show("Error en la eliminación de la factura" & vbCrLf & ex.Message, "Eliminar Factura", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The sender's Tag must hold the forma_pago to apply; it is read late-bound through
    ''' sender.tag. The confirmation names the invoice number and the new plan, and on success only
    ''' the sales list is reloaded.
    ''' </summary>
    Private Sub ModificarConvenio(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then Exit Sub
        Cls.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)
        If MessageBox.Show("Esta seguro que desea cambiar el convenio de la Factura Nro.: " & Cls.Factura.nro_factura &
                           " al nuevo convenio " & CType(sender.tag, forma_pago).nombre & " ?", "Confirmar Modificación de Convenio",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            Cls.IniciarTrn()
            Try
                Cls.ActualizarFacturaFormaPago(CType(sender.tag, forma_pago))
                Cls.gettrn.Commit()
                BuscarVentas()
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show("Ocurrio un erro al intentar cambiar el convenio" & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the invoice by id on the session connection. It passes only when a row was found
    ''' (id not 0) and its number still matches, so a deleted invoice and a renumbered one both show
    ''' the warning and return False. Other fields are not compared.
    ''' </summary>
    Private Function VerificarFacturaSinCambios(fac As factura) As Boolean

        Dim mfact As New factura
        mfact.FillByfactura(fac.id, ClsVariablesSesion.Instancia.getConn)
        If mfact.id = 0 OrElse mfact.nro_factura <> fac.nro_factura Then
            MessageBox.Show("La factura N° " & fac.nro_factura & " fue modificada por otro usuario o su información está desactualizada." & vbCrLf & vbCrLf &
                         "Actualice la lista de facturas antes de continuar: use el botón 'Buscar' o cierre y vuelva a abrir esta ventana.",
                         "Información desactualizada",
                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Double-clicking a line whose combo column is True opens a non-modal viewer for that
    ''' product's combo; Producto is reached late-bound through DataBoundItem.
    ''' </summary>
    Private Sub dgvFacturaLineas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFacturaLineas.CellDoubleClick
        If dgvFacturaLineas.CurrentRow IsNot Nothing AndAlso CType(dgvFacturaLineas.CurrentRow.Cells(Me.colEsComboFacturaLinea.Index).Value, Boolean) = True Then
            Dim f As New AboutCombo(ClsVariablesSesion.Instancia, CType(dgvFacturaLineas.CurrentRow.DataBoundItem.Producto.Combo, combo))
            CType(f, Form).Show()
        End If
    End Sub

    ''' <summary>
    ''' Changing the date requires the "MODIFICAR FECHA FACTURA VENTA" permission, asked for after
    ''' the staleness check. The due date is set equal to the new date.
    ''' </summary>
    Private Sub ModificarFechaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificarFechaToolStripMenuItem.Click
        If dgvFacturaLineas.CurrentRow Is Nothing Then Exit Sub
        If Not VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then Exit Sub
        Dim cFactura As New ClsFacturaVta
        cFactura.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)
        If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR FECHA FACTURA VENTA", True, "", "Creado dinamicamente, agregar descripcion") Then Exit Sub

        Dim frm As New DlgSeleccionarFecha(cFactura.Factura.fecha)
        If CType(frm, Form).ShowDialog = DialogResult.OK Then
            With cFactura.Factura
                .fecha = CType(frm.Tag, Date)
                .vencimiento = .fecha
                Dim b As Boolean = False
                ' The process timestamp, the header and the repost share one transaction, so a
                ' failure in ReAsiento also rolls back the date change. The flag b keeps the
                ' success message and the reload outside the Try.
                cFactura.IniciarTrn()
                Try
                    cFactura.Factura.Proceso.fechahora = .fecha
                    cFactura.Factura.Proceso.UpdateConFecha(cFactura.getConn, cFactura.gettrn)
                    cFactura.PersistirEncabFactura()
                    cFactura.ReAsiento()
                    cFactura.gettrn.Commit()
                    b = True
                Catch ex As Exception
                    cFactura.gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error. " & vbCrLf & ex.Message)
                End Try
                If b Then
                    MessageBox.Show("Los datos se han guardado correctamente", "Éxito")
                    BuscarVentas()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Changing the type requires the "MODIFICAR TIPO FACTURA VENTA" permission. The choices come
    ''' from the company's VAT condition and the customer's VAT condition.
    ''' </summary>
    Private Sub btnModificarTipoFactura_Click(sender As Object, e As EventArgs) Handles btnModificarTipoFactura.Click
        If dgvFacturaLineas.CurrentRow Is Nothing Then Exit Sub
        If Not VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then Exit Sub
        Dim cFactura As New ClsFacturaVta
        cFactura.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)
        If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR TIPO FACTURA VENTA", True, "", "Creado dinamicamente, agregar descripcion") Then Exit Sub

        Dim frm As New FrmIngresar("Ingrese el Nuevo Tipo de Factura:", "TIPO",
                                   factura.getTipoDeFactura(ClsVariablesSesion.Instancia.Sucursal.Empresa.condicion_iva, CType(cFactura.Factura.Cliente, entidad).iva, False, False, True, True).ToList,
                                   "", "", "",
                                   "Tipo Factura")
        If CType(frm, Form).ShowDialog = DialogResult.OK Then
            Dim tipo As String = frm.Tag
            ' Only a one-character result is applied; any other Tag value leaves the invoice
            ' untouched. ActualizarFactura runs here without an explicit transaction.
            If tipo.Length = 1 Then
                cFactura.Factura.tipo = tipo
                cFactura.ActualizarFactura()
                BuscarVentas()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same combo viewer as for invoice lines, but for pre-invoice lines and their own combo
    ''' column.
    ''' </summary>
    Private Sub dgvPrefacturaLineas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPrefacturaLineas.CellDoubleClick
        If dgvPrefacturaLineas.CurrentRow IsNot Nothing AndAlso CType(dgvPrefacturaLineas.CurrentRow.Cells(Me.colEsComboPreFactura.Index).Value, Boolean) = True Then
            Dim f As New AboutCombo(ClsVariablesSesion.Instancia, CType(dgvPrefacturaLineas.CurrentRow.DataBoundItem.Producto.Combo, combo))
            CType(f, Form).Show()
        End If
    End Sub

    ''' <summary>
    ''' Order of checks: staleness, then SePuedenModificarPagos, which throws with the reason when
    ''' payments can't be changed and has that message shown. Next comes a confirmation, which warns
    ''' when IVA imputations will be removed, and then authorization. Only after all of these does
    ''' the editor open.
    ''' </summary>
    Private Sub btnModificarFormaPago_Click(sender As Object, e As EventArgs) Handles btnModificarFormaPago.Click

        If dgvFacturas.CurrentRow Is Nothing OrElse dgvFacturas.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        If Not VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then Exit Sub


        Dim seguir As Boolean = False
        Dim cFactura As New ClsFacturaVta
        cFactura.Factura = CType(dgvFacturas.CurrentRow.DataBoundItem, factura)

        Try
            cFactura.SePuedenModificarPagos(cFactura.Factura)
            seguir = True
        Catch ex As Exception
            MessageBox.Show("No se pueden modificar los pagos de la factura. " & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        If Not seguir Then Exit Sub

        Dim msg As String = "¿Está seguro de que desea modificar los pagos de la factura? Esta acción no puede deshacerse y afectará a la caja."
        If cFactura.TieneConciliacionIva(cFactura.Factura) Then msg = msg & vbCrLf & "Existen imputaciones de IVA que serán eliminadas."
        If MessageBox.Show(msg, "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        ' The authorization dialog is built up front but shown only when usuario_autorizado denies
        ' the permission; anything other than OK in it aborts.
        Dim f As New FrmAutorizar(ClsVariablesSesion.Instancia, "MODIFICAR PAGOS FACTURA VENTA", "")
        If Not usuario_autorizado.EstaAutorizado("MODIFICAR PAGOS FACTURA VENTA", "Permite modificar los pagos de una factura de venta.", 0) Then
            If f.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        End If

        With cFactura.Factura
            ' Reloads the full invoice from the database so the editor works on current data
            ' rather than on the grid's copy. Sales invoices and returns open the invoice form;
            ' every other type opens the note form.
            .FillByfactura(cFactura.Factura.id, ClsVariablesSesion.Instancia.getConn)
            If .tipo_factura = "VENTA" OrElse .vEsDevolucion Then
                Dim fv As New FrmFacturaCliente(cFactura.Factura)
                fv.ShowDialog()
            Else
                Dim fv As New FrmNotaCD(cFactura.Factura)
                CType(fv, Form).ShowDialog()
            End If
            ' Re-runs the search handler after the editor closes, whatever its result.
            btnBuscarCompra_Click(Nothing, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Permission is checked first; an unauthorized user gets the error message without any
    ''' confirmation. The selected receipt is deleted in a transaction, and the receipt list is
    ''' reloaded only on success.
    ''' </summary>
    Private Sub btnEliminarRecibo_Click(sender As Object, e As EventArgs) Handles btnEliminarRecibo.Click
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ELIMINAR_RECIBO", False, "", "Creado dinamicamente, agregar descripcion") Then

            If (MessageBox.Show("¿Está seguro de que desea eliminar el recibo?",
                            "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes) Then
                Dim cCobranzas As New ClsCobranzas(ClsVariablesSesion.Instancia)
                cCobranzas.Recibo = CType(dgvRecibos.CurrentRow.DataBoundItem, recibo)
                Dim b As Boolean = False
                cCobranzas.IniciarTrn()
                Try
                    cCobranzas.EliminarRecibo()
                    cCobranzas.gettrn.Commit()
                    b = True
                Catch ex As Exception
                    cCobranzas.gettrn.Rollback()
                    MessageBox.Show(ex.Message)
                End Try
                If b Then
                    MessageBox.Show("Se ha eliminado el recibo.")
                    BuscarRecibos()
                End If
            End If
        Else
            MessageBox.Show("Ud. No esta autorizado para la operacion que desea realizar", "Cancelado",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If
    End Sub


    ''' <summary>
    ''' Both menu items share this handler. An item whose name contains "prueba" passes False as the
    ''' third argument and the other passes True; the note is created for the current customer's
    ''' entity.
    ''' </summary>
    Private Sub NotaDebitoConcepto(sender As Object, e As EventArgs) Handles btnNotaDebitoConcepto.Click, btnNotaDebitoConceptoPrueba.Click
        Dim frm As New Form
        Dim nombre As String = CType(sender, ToolStripMenuItem).Name.ToLower
        frm = New FrmNotaCDBelvitix("DEBITO", Cls.Cliente.Entidad, IIf(nombre.Contains("prueba"), False, True), Nothing)
        frm = ClsPermisos.loadForm(frm, True)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            BuscarVentas()
            RefrescarSaldo()
        End If
    End Sub
    ''' <summary>
    ''' Same as NotaDebitoConcepto but with "CREDITO"; on OK the sales list and the balance are
    ''' refreshed.
    ''' </summary>
    Private Sub NotaCreditoConcepto(sender As Object, e As EventArgs) Handles btnNotaCreditoConcepto.Click, btnNotaCreditoConceptoPrueba.Click
        Dim frm As New Form
        Dim nombre As String = CType(sender, ToolStripMenuItem).Name.ToLower
        frm = New FrmNotaCDBelvitix("CREDITO", Cls.Cliente.Entidad, IIf(nombre.Contains("prueba"), False, True), Nothing)
        frm = ClsPermisos.loadForm(frm, True)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            BuscarVentas()
            RefrescarSaldo()
        End If
    End Sub
End Class
