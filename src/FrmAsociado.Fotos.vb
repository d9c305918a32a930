' Backs the phone, photo, related-person, bank-account and nutrition sections of the client form,
' all kept in in-memory lists on Cls.Cliente. Rows are tagged through EstadoFila: "N" when added,
' "U" when a saved phone is edited, and "D" when removed, so removed rows stay in the list. After
' each change the grid or binding source is rebound to a fresh filtered copy that leaves out "D"
' rows. Photos are browsed with the 1-based index nroFoto over the non-deleted photos, and
' MostrarFoto redraws the picture and the arrows. The webcam buttons follow a fixed cycle:
' Iniciar, Capturar, then Confirmar or Descartar, and finally Detener.
Imports System.Drawing.Image
Imports modEntities
Imports modEntidad
Imports modFiscal
Imports modFunciones
Imports modFunciones.FuncUtiles
Imports modPermisos

Partial Public Class FrmAsociado
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The new phone is added to lst_Telefono only if it is not repeated, or if the user answers
    ''' Yes and also holds the permission. Otherwise the phone is never added, and its state, number
    ''' and area code are blanked.
    ''' </summary>
    Private Sub AgregarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AgregarToolStripMenuItem.Click
        Dim frm As New FrmTelefono(ClsVariablesSesion.Instancia)

        ' Set before ShowDialog, so the phone carries the client id while the dialog edits it.
        frm.ObjTelefono.entidad_id = Cls.Cliente.id
        frm.ObjTelefono.EstadoFila = "N"


        If frm.ShowDialog = DialogResult.OK Then
            If frm.ObjTelefono.Repetido Then
                If MessageBox.Show(Cls.MensajeTelRepetidos(frm.ObjTelefono) & vbCrLf & "Desea guardarlo de toda maneras? (Se necesita autorizacion)", "Teléfono Repetido", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then

                    ' The permission check runs only after the user answers Yes to the repeat
                    ' warning.
                    If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "GUARDAR TELEFONOS REPETIDOS", True, "", "Creado dinamicamente, agregar descripcion") Then
                        frm.ObjTelefono.EstadoFila = Nothing
                        frm.ObjTelefono.numero = ""
                        frm.ObjTelefono.cod_area = ""
                    Else
                        Cls.Cliente.lst_Telefono.Add(frm.ObjTelefono)
                    End If
                Else
                    frm.ObjTelefono.EstadoFila = Nothing
                    frm.ObjTelefono.numero = ""
                    frm.ObjTelefono.cod_area = ""
                End If
            Else
                Cls.Cliente.lst_Telefono.Add(frm.ObjTelefono)
            End If
            ' A new filtered list is bound instead of lst_Telefono itself, so "D" rows drop out of
            ' the grid while staying in the list. ResetBindings then makes the grid re-read the
            ' source.
            bgsTelefono.DataSource = Cls.Cliente.lst_Telefono.Where(Function(t) t.EstadoFila <> "D").ToList
            bgsTelefono.ResetBindings(False)
        End If

        frm = Nothing
    End Sub

    ''' <summary>
    ''' The dialog gets the very object held by the binding source, so its edits change the list
    ''' item directly. The previous number, area code and state are saved so that a refused repeated
    ''' number can be rolled back.
    ''' </summary>
    Private Sub ModificarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificarToolStripMenuItem.Click

        If DGVlst_Telefono.CurrentRow IsNot Nothing Then
            Dim frm As New FrmTelefono(ClsVariablesSesion.Instancia)
            frm.ObjTelefono = bgsTelefono.Item(bgsTelefono.Position)

            Dim nro_Previo As String = frm.ObjTelefono.numero
            Dim cod_Previo As String = frm.ObjTelefono.cod_area
            Dim estado_Previo As String = frm.ObjTelefono.EstadoFila

            ' A phone added in this session keeps "N" rather than becoming "U".
            If estado_Previo <> "N" Then
                frm.ObjTelefono.EstadoFila = "U"
            End If

            If frm.ShowDialog = DialogResult.OK Then

                If frm.ObjTelefono.Repetido Then
                    If MessageBox.Show(Cls.MensajeTelRepetidos(frm.ObjTelefono) & vbCrLf & "Desea guardarlo de toda maneras? (Se necesita autorizacion)", "Teléfono Repetido", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                        ' When authorized, the edited values and the state set above are kept as
                        ' they are.
                        If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "GUARDAR TELEFONOS REPETIDOS", True, "", "Creado dinamicamente, agregar descripcion") Then
                            frm.ObjTelefono.EstadoFila = estado_Previo
                            ' When the repeated number is refused, the old values come back and
                            ' EstadoFila returns to the state it had before the edit.
                            frm.ObjTelefono.numero = nro_Previo
                            frm.ObjTelefono.cod_area = cod_Previo
                        End If
                    Else
                        ' Answering No rolls the phone back the same way a denied permission does.
                        frm.ObjTelefono.EstadoFila = estado_Previo
                        frm.ObjTelefono.numero = nro_Previo
                        frm.ObjTelefono.cod_area = cod_Previo
                    End If
                End If

                bgsTelefono.DataSource = Cls.Cliente.lst_Telefono.Where(Function(t) t.EstadoFila <> "D").ToList
                bgsTelefono.ResetBindings(False)


            End If
            frm = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The current phone is only tagged "D" and stays in lst_Telefono, so it leaves the grid but
    ''' not the client's list.
    ''' </summary>
    Private Sub QuitarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitarToolStripMenuItem.Click
        If MessageBox.Show("¿Esta seguro que desea eliminar el telefono?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            CType(bgsTelefono.Item(bgsTelefono.Position), telefono).EstadoFila = "D"
            bgsTelefono.DataSource = Cls.Cliente.lst_Telefono.Where(Function(t) t.EstadoFila <> "D").ToList
            bgsTelefono.ResetBindings(False)
        End If
    End Sub
    Private Sub txtCodArea_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCorAreaTel.KeyPress
        ' Any key that is not a digit or backspace (Chr(8)) becomes the null character, so nothing
        ' is typed.
        If Not IsNumeric(e.KeyChar) And Not e.KeyChar = Chr(8) Then
            e.KeyChar = Nothing
        End If
    End Sub

    Private Sub txtNrotel_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroTel.KeyPress
        ' Same digit-only filter as the area-code box.
        If Not IsNumeric(e.KeyChar) And Not e.KeyChar = Chr(8) Then
            e.KeyChar = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Quick add from the two text boxes, with no dialog, which needs both the area code and the
    ''' number to be non-empty. The phone's schedule is filled with fixed default hours.
    ''' </summary>
    Private Sub btnAgregarTel_Click(sender As System.Object, e As System.EventArgs) Handles btnAgregarTel.Click
        Try

            If txtCorAreaTel.TextLength > 0 And txtNroTel.TextLength > 0 Then

                Cls.Telefono = Nothing
                With Cls.Telefono
                    .EstadoFila = "N"
                    .cod_area = txtCorAreaTel.Text
                    .numero = txtNroTel.Text
                    .tipo = cbxTipoTel.Text
                    .horario_manana = "8 - 12"
                    .horario_tarde = "16 - 20"
                End With
                Dim repetido As Boolean = Cls.Telefono.Repetido()
                ' OrElse means the permission is checked only for a repeated number; a phone that
                ' is not repeated is always added.
                If Not repetido OrElse ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "GUARDAR TELEFONOS REPETIDOS", True, "", "Creado dinamicamente, agregar descripcion") Then
                    Cls.Cliente.lst_Telefono.Add(Cls.Telefono)
                    ErrorProvider1.SetError(txtNroTel, Nothing)
                    txtCorAreaTel.Text = ""
                    txtNroTel.Text = ""
                Else
                    If repetido Then
                        ' When refused, the repeat message is shown next to the number box, and
                        ' the typed values stay so the user can correct them.
                        ErrorProvider1.SetError(txtNroTel, Cls.MensajeTelRepetidos(Cls.Telefono))
                        Cls.Telefono = Nothing ' Evita un null reference cuando se cambia de pestaña y asigna lo que se habia cargado antes
                    End If
                End If
                bgsTelefono.DataSource = Cls.Cliente.lst_Telefono.Where(Function(t) t.EstadoFila <> "D").ToList
                bgsTelefono.ResetBindings(False)
            End If
            ' Focus moves to the save button whether or not a phone was added.
            btnGuardarCliente.Focus()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If NewImage returns no image, the stored photo is redrawn over the emptied picture box.
    ''' Otherwise the image is stored as bytes with "N". nroFoto becomes its 1-based position among
    ''' the non-deleted photos: for example, with two visible photos and one deleted, it lands at
    ''' index 2, so nroFoto is 3.
    ''' </summary>
    Private Sub PbFoto_Click(sender As Object, e As EventArgs) Handles pbFoto.Click
        pbFoto.Image = FuncUtiles.NewImage()
        If pbFoto.Image Is Nothing Then
            MostrarFoto()
            Return
        End If
        Dim nuevaFoto As foto = New foto
        nuevaFoto.foto = modFunciones.FuncUtiles.Image2Bytes(pbFoto.Image)
        nuevaFoto.EstadoFila = "N"
        Cls.Cliente.lstFoto.Add(nuevaFoto)
        nroFoto = Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").IndexOf(nuevaFoto) + 1
        MostrarFoto()
    End Sub

    Private Sub lblFotoQuitar_Click(sender As Object, e As EventArgs) Handles lblFotoQuitar.Click
        ' The bounds check keeps the index within the filtered list before the photo is read.
        If nroFoto > 0 AndAlso nroFoto <= Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").Count AndAlso MessageBox.Show("¿Está seguro de que desea eliminar la foto?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Dim Foto As foto = Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D")(nroFoto - 1)
            If Foto IsNot Nothing Then
                Foto.EstadoFila = "D"
                ' Stepping back after the removal keeps the index valid. Viewing 3 of 3, the list
                ' drops to 2 and nroFoto becomes 2. Viewing 1 of 3, nroFoto stays 1 and shows what
                ' was the second photo. If the only photo is removed, the count is 0 and the
                ' placeholder is shown.
                pbxFotoPrev_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The arrows are disabled while the live preview occupies pbFoto, so nroFoto cannot change.
    ''' Timer1 is handed to the webcam so that each tick redraws the frame.
    ''' </summary>
    Private Sub btnFotoIniciar_Click(sender As Object, e As EventArgs) Handles btnFotoIniciar.Click
        webcam.Iniciar(Timer1, Me)
        btnFotoDetener.Visible = True
        btnFotoIniciar.Visible = False
        btnFotoCapturar.Visible = True
        btnFotoDescartar.Visible = False
        btnFotoConfirmar.Visible = False
        pbxFotoNext.Enabled = False
        pbxFotoPrev.Enabled = False
    End Sub

    Private Sub btnFotoDetener_Click(sender As Object, e As EventArgs) Handles btnFotoDetener.Click
        webcam.Detener(Timer1)
        btnFotoIniciar.Visible = True
        btnFotoDetener.Visible = False
        btnFotoCapturar.Visible = False
        btnFotoDescartar.Visible = False
        btnFotoConfirmar.Visible = False
        ' The arrows are enabled here, but MostrarFoto then sets them again from the current
        ' position.
        pbxFotoNext.Enabled = True
        pbxFotoPrev.Enabled = True
        MostrarFoto()
    End Sub

    Private Sub btnFotoCapturar_Click(sender As Object, e As EventArgs) Handles btnFotoCapturar.Click
        ' The capture fixes the frame in pbFoto and swaps the capture button for the confirm and
        ' discard buttons.
        webcam.Capturar(pbFoto)
        btnFotoCapturar.Visible = False
        btnFotoDescartar.Visible = True
        btnFotoConfirmar.Visible = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Each tick refreshes the live frame in pbFoto while the camera runs.
        webcam.timer_tick(pbFoto)
    End Sub

    Private Sub btnFotoConfirmar_Click(sender As Object, e As EventArgs) Handles btnFotoConfirmar.Click
        Dim nuevaFoto As foto = New foto
        nuevaFoto.foto = modFunciones.FuncUtiles.Image2Bytes(pbFoto.Image)
        nuevaFoto.EstadoFila = "N"
        Cls.Cliente.lstFoto.Add(nuevaFoto)
        ' The confirmed photo is the last of the non-deleted photos, so nroFoto equals their
        ' count. Reusing the Detener handler then stops the camera and shows this photo.
        nroFoto = Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").Count
        btnFotoDetener_Click(Nothing, Nothing)
    End Sub

    Private Sub btnFotoDescartar_Click(sender As Object, e As EventArgs) Handles btnFotoDescartar.Click
        ' Discarding reruns the Iniciar path, which restarts the live preview and restores the
        ' capture button.
        btnFotoIniciar_Click(Nothing, Nothing)
    End Sub

    Private Sub MostrarFoto()
        ' nroFoto is a 1-based index into the filtered list. If it is 0, beyond the count, or
        ' there are no photos, the placeholder resource is shown with both arrows off. With 3
        ' photos and nroFoto = 3, Next is disabled and Prev is enabled.
        Dim HayFotos As Boolean = nroFoto > 0 And Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").Count > 0
        If HayFotos And nroFoto <= Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").Count Then
            pbFoto.Image = modFunciones.FuncUtiles.Bytes2Image(Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D")(nroFoto - 1).foto)
            pbxFotoNext.Enabled = nroFoto < Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").Count
            pbxFotoPrev.Enabled = nroFoto > 1
        Else
            pbFoto.Image = My.Resources.Resources.persona
            pbxFotoNext.Enabled = False
            pbxFotoPrev.Enabled = False
        End If
    End Sub

    Private Sub pbxFotoNext_Click(sender As Object, e As EventArgs) Handles pbxFotoNext.Click
        ' Past the last photo the index wraps to 1. An index of 0 also moves to 1 when photos
        ' exist.
        If nroFoto < Cls.Cliente.lstFoto.FindAll(Function(x As foto) x.EstadoFila <> "D").Count Then
            nroFoto += 1
        Else
            nroFoto = 1
        End If
        MostrarFoto()
    End Sub

    Private Sub pbxFotoPrev_Click(sender As Object, e As EventArgs) Handles pbxFotoPrev.Click
        ' Prev does not wrap: at 1 it stays at 1 and only redraws.
        If nroFoto > 1 Then
            nroFoto -= 1
        End If
        MostrarFoto()
    End Sub


    ' Relacionar Personas
    Private Sub btnAgregarRelacion_Click(sender As Object, e As EventArgs) Handles btnAgregarRelacion.Click
        ' Tag holds the entidad chosen in btnBuscar_Click. The relation stores both that object
        ' and its id.
        If lblEntidadBuscada.Tag IsNot Nothing Then
            Dim nRelacion As New relacion
            nRelacion.Entidad_destino = lblEntidadBuscada.Tag
            nRelacion.entidad_id_Destino = nRelacion.Entidad_destino.id
            nRelacion.EstadoFila = "N"
            nRelacion.relacion = cbxTipoRelacion.Text
            Cls.Cliente.lst_Relacion.Add(nRelacion)
            ReiniciarGrid()
        End If
    End Sub

    Private Sub btnQuitarRelacion_Click(sender As Object, e As EventArgs) Handles btnQuitarRelacion.Click
        If dgvPersonasRelacionadas.SelectedRows.Count > 0 Then
            ' The filtered list holds the same relacion objects as lst_Relacion, so tagging
            ' DataBoundItem with "D" marks the client's entry.
            Dim relacion As relacion = dgvPersonasRelacionadas.CurrentRow.DataBoundItem
            relacion.EstadoFila = "D"
            ReiniciarGrid()
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the grid to relations that are not "D". It also clears the chosen entity and
    ''' disables Add, so a further add needs a new search.
    ''' </summary>
    Private Sub ReiniciarGrid()
        Me.dgvPersonasRelacionadas.DataSource = Cls.Cliente.lst_Relacion.Where(Function(r) r.EstadoFila <> "D").ToList
        Me.lblEntidadBuscada.Text = ""

        ' This count is taken on lst_Relacion as a whole, "D" rows included.
        If Cls.Cliente.lst_Relacion.Count > 0 Then
            Me.btnQuitarRelacion.Enabled = True
        Else
            Me.btnQuitarRelacion.Enabled = False
        End If

        Me.btnAgregarRelacion.Enabled = False
        Me.lblEntidadBuscada.Tag = Nothing
        Me.lblEntidadBuscada.Text = ""
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Dim frmBuscarEntidad As New DlgEntidad(ClsVariablesSesion.Instancia)

        frmBuscarEntidad.MdiParent = Nothing

        ' On OK the dialog's Tag holds the chosen entidad. On cancel the label is cleared and Add
        ' disabled, but lblEntidadBuscada.Tag keeps its earlier value.
        If frmBuscarEntidad.ShowDialog() = DialogResult.OK Then
            lblEntidadBuscada.Tag = frmBuscarEntidad.Tag
            lblEntidadBuscada.Text = CType(frmBuscarEntidad.Tag, entidad).AyN
            btnAgregarRelacion.Enabled = True
        Else
            lblEntidadBuscada.Text = ""
            btnAgregarRelacion.Enabled = False
        End If

    End Sub


    ' Cuenta Bancaria
    Private Sub cmsCuentaBancaria_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsCuentaBancaria.Opening
        Dim Item As ToolStripItem
        ' Every item is disabled first, so without CARGAR_CUENTA_BANCARIA the whole menu stays
        ' disabled.
        For Each Item In cmsCuentaBancaria.Items
            Item.Enabled = False
        Next

        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "CARGAR_CUENTA_BANCARIA", False, "", "Creado dinamicamente, agregar descripcion") Then
            btnCtaBancNueva.Enabled = True
            ' With permission, New is always enabled, and the other items only when a row is
            ' selected. The copy caption reads CBU when the current cell is in the CBU column and
            ' CUIT otherwise.
            If bgsEntidadCuenta.Position > -1 Then
                btnCtaBancModificar.Enabled = True
                btnCtaBancEliminar.Enabled = True
                btnCopiar.Enabled = True
                If dgvCuenta.CurrentCell.ColumnIndex = Me.colCBU.Index Then
                    btnCopiar.Text = "Copiar CBU"
                Else
                    btnCopiar.Text = "Copiar CUIT"
                End If
            Else
                btnCtaBancModificar.Enabled = False
                btnCtaBancEliminar.Enabled = False
                btnCopiar.Enabled = False
                btnCopiar.Text = "Copiar"
            End If
        End If
    End Sub

    Private Sub btnCtaBancNueva_Click(sender As Object, e As EventArgs) Handles btnCtaBancNueva.Click

        ' The new-account dialog is prefilled with "Apellido Nombre" and the current CUIL.
        Dim frm As New FrmCuentaEnt(ClsVariablesSesion.Instancia, False, txtApellido.Text & " " & txtNombre.Text, Me.txtCuil.Text, True)

        If frm.ShowDialog = DialogResult.OK Then
            Cls.Cliente.Entidad.lstEntidadCuenta.Add(frm.Tag)
            ' The cuit of the returned account overwrites txtCuil, and is cleared again if
            ' CuitValido rejects it.
            Me.txtCuil.Text = CType(frm.Tag, entidad_cuenta).cuit
            If Not CuitValido(Me.txtCuil.Text) Then
                Me.txtCuil.Text = ""
            End If
            bgsEntidadCuenta.DataSource = Cls.Cliente.Entidad.lstEntidadCuenta.Where(Function(ec) ec.EstadoFila <> "D").ToList
            bgsEntidadCuenta.ResetBindings(False)
        End If
    End Sub

    Private Sub btnCtaBancModificar_Click(sender As Object, e As EventArgs) Handles btnCtaBancModificar.Click
        ' The selected account object is passed to the dialog and edited in place, so only a
        ' rebind is needed afterwards.
        Dim entCuenta As entidad_cuenta = bgsEntidadCuenta.Item(bgsEntidadCuenta.Position)

        Dim frm As New FrmCuentaEnt(entCuenta, ClsVariablesSesion.Instancia, False)

        If frm.ShowDialog = DialogResult.OK Then
            bgsEntidadCuenta.DataSource = Cls.Cliente.Entidad.lstEntidadCuenta.Where(Function(ec) ec.EstadoFila <> "D").ToList

            bgsEntidadCuenta.ResetBindings(False)
        End If
    End Sub

    Private Sub btnCtaBancEliminar_Click(sender As Object, e As EventArgs) Handles btnCtaBancEliminar.Click
        Dim entCuenta As entidad_cuenta = bgsEntidadCuenta.Item(bgsEntidadCuenta.Position)
        If MessageBox.Show("¿Está seguro de que desea eliminar la cuenta " & entCuenta.descripcion & "?", "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' An account with id 0 is taken out of the list outright. Any other id is tagged "D",
            ' so it stays in the list but is no longer shown.
            If entCuenta.id = 0 Then
                Cls.Cliente.Entidad.lstEntidadCuenta.Remove(entCuenta)
            Else
                entCuenta.EstadoFila = "D"
            End If
            bgsEntidadCuenta.DataSource = Cls.Cliente.Entidad.lstEntidadCuenta.Where(Function(ec) ec.EstadoFila <> "D").ToList
            bgsEntidadCuenta.ResetBindings(False)
        End If
        entCuenta = Nothing
    End Sub

    Private Sub txtNutri_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPeso.KeyPress, txtEstatura.KeyPress
        ' Weight and height share this key filter; contDecimal returns the character that is let
        ' through.
        e.KeyChar = contDecimal(sender, e.KeyChar, False, 2)
    End Sub

    Private Sub txtNutri_TextChanged(sender As Object, e As EventArgs) Handles txtPeso.TextChanged, txtEstatura.TextChanged
        ' A change in either box recomputes the IMC. That change to txtImc in turn fires
        ' txtImc_TextChanged, which refreshes the diagnosis.
        calcularImc()
    End Sub

    Sub calcularImc()
        ' The IMC is computed only when both values are numeric and the height text is not "0".
        ' Otherwise txtImc is blanked, which makes the diagnosis label show the prompt.
        If IsNumeric(Me.txtPeso.Text) AndAlso IsNumeric(Me.txtEstatura.Text) AndAlso Me.txtEstatura.Text <> "0" Then
            Me.txtImc.Text = cliente_nutricional.getIMC(CDec(Me.txtPeso.Text), CDec(Me.txtEstatura.Text))
        Else
            Me.txtImc.Text = ""
        End If

    End Sub

    Private Sub txtImc_TextChanged(sender As Object, e As EventArgs) Handles txtImc.TextChanged
        ' Any non-numeric IMC text, including empty, shows the prompt to enter weight and height.
        If IsNumeric(Me.txtImc.Text) Then
            Me.lblDiagNutric.Text = cliente_nutricional.getDiagnosticoNutricional(CDec(Me.txtImc.Text))
        Else
            Me.lblDiagNutric.Text = "(Indicar peso y estatura)"
        End If
    End Sub
End Class
