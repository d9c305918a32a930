' Loads a client's credit record into the form and handles the personal-data fields: country,
' province and locality lists that fill one from another, date pickers switched on by checkboxes,
' key filtering, and a lookup of existing entities while a new row is being typed. The handlers
' share Cls.Cliente, which holds the current client. They also share ErrorProvider1, which shows
' field errors, and controlValidado, where each blocking validator stores the control that failed.
' The reminder flags dniRecordar and cumpleRecordar make the document and birthday warnings appear
' only once. CargarDatoCrediticio needs Cls.Cliente and its Dato_Crediticio to be set before it
' runs, because it reads both without checking for Nothing.
Imports modEntities
Imports modFunciones
Imports modGeografia

Partial Public Class FrmAsociado
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies each credit field into its control. The client's name is appended to the caption, so
    ''' every call adds it again. The housing status is shown in the combo only when it is one of
    ''' the four known values; any other non-empty value is shown as "Otros" with the text in the
    ''' extra box.
    ''' </summary>
    Public Sub CargarDatoCrediticio()
        Dim DatoC As dato_crediticio = Cls.Cliente.Dato_Crediticio
        Me.Text += " " + Cls.Cliente.AyN.ToString
        txtDomicilioDatosCrediticios.Text = Cls.Cliente.domicilio
        ' DateTimePicker.Value throws ArgumentOutOfRangeException if the stored date falls outside
        ' the picker's MinDate and MaxDate; the same holds for dtpFechaFin below.
        dtpHabitaDesde.Value = DatoC.habita_desde

        txtPropietario.Text = DatoC.propietario
        ' For example, a stored status of "Cedida" selects "Otros" and puts "Cedida." in
        ' txtOtrosCasos, with a period added. "Alquilada" selects that item and hides the extra
        ' box.
        If Not DatoC.estado_propiedad = "" Then
            'está validando SI EXISTE EN LA COMBO
            If Not DatoC.estado_propiedad = "Propia" And Not DatoC.estado_propiedad = "Alquilada" And Not DatoC.estado_propiedad = "Prestada" And Not DatoC.estado_propiedad = "Compartida" Then
                cbxEstadoPropiedad.Text = "Otros"
                txtOtrosCasos.Text = DatoC.estado_propiedad + "."
                txtOtrosCasos.Visible = True
            Else
                cbxEstadoPropiedad.Text = DatoC.estado_propiedad
                txtOtrosCasos.Text = ""
                txtOtrosCasos.Visible = False
            End If
        Else
            cbxEstadoPropiedad.Text = ""
            txtOtrosCasos.Text = ""
            txtOtrosCasos.Visible = False
        End If
        txtLugarTrabajo.Text = DatoC.lugar_trabajo
        ' An empty relacion_laboral leaves whatever the combo already showed at this point.
        If Not DatoC.relacion_laboral = "" Then
            cbxRelacionLaboral.Text = DatoC.relacion_laboral

        End If
        dtpFechaIngreso.Text = DatoC.fecha_ingreso
        txtJubiladoCaja.Text = DatoC.jubilado_caja
        txtNroBeneficiario.Text = DatoC.nro_beneficiario
        txtIngresosMensuales.Text = DatoC.ingresos
        txtIngresosDemostrables.Text = DatoC.ingresos_demostrables
        txtOtrosIngresos.Text = DatoC.otros_ingresos
        ' An empty pago_propiedad leaves the payment combo as it was.
        If Not DatoC.pago_propiedad = "" Then
            cbxPagoPropiedad.Text = DatoC.pago_propiedad

        End If
        dtpFechaFin.Value = DatoC.fecha_fin
        cbxRelacionLaboral.Text = DatoC.relacion_laboral
        txtObservacionesDatosLaborales.Text = DatoC.observaciones
        ' The references are read as fixed-width slices. Any non-empty value must be at least 270
        ' characters, since the last read starts at 240 and takes 30. A shorter value makes
        ' Substring throw ArgumentOutOfRangeException.
        If DatoC.referenciascomerciales.Length > 0 Then
            ' Each reference is read as four slices of 10, 30, 20 and 30 characters, the lengths
            ' of its boxes. The second and third references start at 90 and 180.
            txtCasa1.Text = DatoC.referenciascomerciales.Substring(0, 10)
            txtDomicilio1.Text = DatoC.referenciascomerciales.Substring(10, 30)
            txtTEParticular1.Text = DatoC.referenciascomerciales.Substring(40, 20)
            txtContacto1.Text = DatoC.referenciascomerciales.Substring(60, 30)
            ' Each reference takes 90 characters, so reference n starts at 90 × (n − 1). The third
            ' contact, for example, is at 180 + 60 = 240.
            txtCasa2.Text = DatoC.referenciascomerciales.Substring(90, 10)
            txtDomicilio2.Text = DatoC.referenciascomerciales.Substring(100, 30)
            txtTEParticular2.Text = DatoC.referenciascomerciales.Substring(130, 20)
            txtContacto2.Text = DatoC.referenciascomerciales.Substring(150, 30)
            txtCasa3.Text = DatoC.referenciascomerciales.Substring(180, 10)
            txtDomicilio3.Text = DatoC.referenciascomerciales.Substring(190, 30)
            txtTEParticular3.Text = DatoC.referenciascomerciales.Substring(220, 20)
            txtContacto3.Text = DatoC.referenciascomerciales.Substring(240, 30)
        End If

    End Sub

    ''' <summary>
    ''' Late-bound comparison: a Nothing SelectedValue compares as zero, so no province list is
    ''' loaded until a country with a positive value is chosen.
    ''' </summary>
    Private Sub Cbxpais_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxPais.SelectedIndexChanged
        If cbxPais.SelectedValue > 0 Then
            ClsGeo.FillcbxbyProvincias(cbxProvincia, cbxPais.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same rule one level down: only a province with a positive value reloads the
    ''' locality list.
    ''' </summary>
    Private Sub cbxProvincia_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxProvincia.SelectedIndexChanged
        If cbxProvincia.SelectedValue > 0 Then
            ClsGeo.FillcbxbyLocalidades(cbxLocalidad, cbxProvincia.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' The wedding date can be edited only while the anniversary box is ticked.
    ''' </summary>
    Private Sub CheckBoxAniversario_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAniversario.CheckedChanged
        dtpFechaCasamiento.Enabled = CheckBoxAniversario.Checked
    End Sub

    ''' <summary>
    ''' The birth date picker follows its checkbox the same way.
    ''' </summary>
    Private Sub CheckBoxFechaNacimiento_CheckedChanged(sender As Object, e As EventArgs) Handles chkFechaNacimiento.CheckedChanged
        dtpFechaNacimiento.Enabled = chkFechaNacimiento.Checked
    End Sub

    Private Sub CheckBoxVendedor_CheckedChanged(sender As Object, e As EventArgs) Handles chkVendedor.CheckedChanged
    End Sub

    Private Sub btnCancelarCliente_Click(sender As Object, e As EventArgs) Handles btnCerrarCliente.Click

        Me.Close()
    End Sub

    Private Sub txtDocumento_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDocumento.KeyPress
        ' The character returned by FuncUtiles.contDecimal replaces the typed key, so that
        ' function decides what the document box accepts.
        e.KeyChar = FuncUtiles.contDecimal(txtDocumento, e.KeyChar, True, 2)
    End Sub

    ''' <summary>
    ''' Enter is consumed and turned into a Tab so focus moves to the next field. Any other key that
    ''' is not a digit or Backspace is replaced by an empty character.
    ''' </summary>
    Private Sub txtLegajo_KeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = ChrW(13) Then
            e.Handled() = True
            SendKeys.Send("{TAB}")
        Else
            If Not IsNumeric(e.KeyChar) And e.KeyChar <> ChrW(Keys.Back) Then
                e.KeyChar = ""
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs only for a new row ("N"). If surname, name or document has more than two characters
    ''' after trimming, existing entities are searched. For example, "Ana" triggers a search, but
    ''' "Al" does not.
    ''' </summary>
    Private Sub txtNombre_LostFocus(sender As Object, e As EventArgs) Handles txtNombre.LostFocus

        If Cls.Cliente.EstadoFila = "N" Then


            If (txtApellido.Text.Trim.Count > 2 Or txtNombre.Text.Trim.Count > 2 Or txtDocumento.Text.Trim.Count > 2) Then
                ' Empty surname or name is passed as "", and an empty document as 0. When the
                ' search sets a positive entidad_id, the matching client is loaded over what was
                ' typed.
                Cls.BuscarEntidades(IIf(txtApellido.Text.Length > 0, txtApellido.Text.Trim, ""), IIf(txtNombre.Text.Length > 0, txtNombre.Text.Trim, ""), IIf(txtDocumento.Text.Length > 0, txtDocumento.Text.Trim, 0))
                'Si trajo elementos lo carga sino deja escribir
                If Cls.Cliente.entidad_id > 0 Then
                    CargarCliente()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Does the same search as the name handler, but only when the document text is numeric. CUInt
    ''' rounds fractional text to a whole number.
    ''' </summary>
    Private Sub txtDocumento_LostFocus(sender As Object, e As EventArgs) Handles txtDocumento.LostFocus

        If Cls.Cliente.EstadoFila = "N" And IsNumeric(txtDocumento.Text) Then
            If (txtApellido.Text.Trim.Count > 2 Or txtNombre.Text.Trim.Count > 2 Or txtDocumento.Text.Trim.Count > 2) Then
                Cls.BuscarEntidades(IIf(txtApellido.Text.Length > 0, txtApellido.Text.Trim, ""), IIf(txtNombre.Text.Length > 0, txtNombre.Text.Trim, ""), IIf(txtDocumento.Text.Length > 0, CUInt(txtDocumento.Text.Trim), 0))
                'Si trajo elementos lo carga sino deja escribir
                If Cls.Cliente.entidad_id > 0 Then
                    CargarCliente()
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Lists active users linked to the selected branch who hold the "VENDEDOR" role.
    ''' </summary>
    Private Sub cbxSucursal_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxSucursal.SelectedValueChanged
        If cbxSucursal.SelectedItem IsNot Nothing Then
            Dim s As sucursal = CType(cbxSucursal.SelectedItem, sucursal)

            ' The branch join and the role join both match u.id. Only active
            ' users with the role named exactly "VENDEDOR" are kept.
            Dim consultaUsuario = From u As usuario In ClsEnumerados.Instancia.lst_Usuario
                                  Join us As usuario_sucursal In s.lst_UsuarioSucursal
                        On u.id Equals us.usuario_id
                                  Join ur As usuario_rol In ClsEnumerados.Instancia.Usuario_Roles
                        On u.id Equals ur.usuario_id
                                  Where u.activo And ur.Rol.nombre = "VENDEDOR"
                                  Select u

            Dim lstVendedores As List(Of usuario) = consultaUsuario.ToList
            ' The client's current user is appended even if the query already returned it, so that
            ' user can appear twice.
            If Cls.Cliente.usuario_id > 0 Then
                lstVendedores.Add(Cls.Cliente.Usuario)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets which housing fields can be edited for each status. "Propia" allows the owner but not
    ''' the end date. "Alquilada", "Prestada" and "Compartida" allow the end date, labelled
    ''' "hasta:". "Otros" allows the payment combo and the extra box but turns off the end date. Any
    ''' other text changes nothing.
    ''' </summary>
    Private Sub cbxEstadoPropiedad_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxEstadoPropiedad.SelectedIndexChanged
        Select Case cbxEstadoPropiedad.Text
            Case "Propia"
                cbxPagoPropiedad.Enabled = False
                txtPropietario.Enabled = True
                dtpFechaFin.Enabled = False
                dtpHabitaDesde.Enabled = True
                txtOtrosCasos.Enabled = False
                Label63.Enabled = False
                txtOtrosCasos.Enabled = False
            Case "Alquilada"
                cbxPagoPropiedad.Enabled = False
                Label27.Text = "hasta:"
                txtPropietario.Enabled = False
                dtpFechaFin.Enabled = True
                txtOtrosCasos.Enabled = False
                dtpHabitaDesde.Enabled = True
                Label63.Enabled = False
                txtOtrosCasos.Enabled = False
            ' txtPropietario is not set here or under "Compartida", so it keeps its state from the
            ' previous status. Going from "Alquilada" to "Prestada" leaves it disabled.
            Case "Prestada"
                cbxPagoPropiedad.Enabled = False
                Label27.Text = "hasta:"
                dtpFechaFin.Enabled = True
                txtOtrosCasos.Enabled = False
                dtpHabitaDesde.Enabled = True
                Label63.Enabled = False
                txtOtrosCasos.Enabled = False
            Case "Compartida"
                cbxPagoPropiedad.Enabled = False
                Label27.Text = "hasta:"
                dtpFechaFin.Enabled = True
                txtOtrosCasos.Enabled = False
                dtpHabitaDesde.Enabled = True
                Label63.Enabled = False

                txtOtrosCasos.Enabled = False
            Case "Otros"
                cbxPagoPropiedad.Enabled = True
                txtOtrosCasos.Enabled = True

                txtOtrosCasos.Enabled = True
                txtPropietario.Enabled = True
                dtpFechaFin.Enabled = False
                dtpHabitaDesde.Enabled = True
                Label63.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' "Pagándose" relabels the end date as "finaliza:" and enables it; any other choice disables
    ''' it. Choosing "Otros" afterwards disables the end date again.
    ''' </summary>
    Private Sub cbxPagoPropiedad_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPagoPropiedad.SelectedIndexChanged
        If cbxPagoPropiedad.Text = "Pagándose" Then
            Label27.Text = "finaliza:"
            dtpFechaFin.Enabled = True
        Else
            dtpFechaFin.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' An empty surname cancels validation, so focus stays in the box. Text made only of spaces has
    ''' a non-zero length and passes.
    ''' </summary>
    Private Sub txtApellido_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtApellido.Validating
        'Si no escribió nada aviso
        If txtApellido.Text.Length = 0 Then

            ErrorProvider1.SetError(txtApellido, "Debe ingresar el Apellido")
            e.Cancel = True
            controlValidado = CType(sender, Control)

        Else

            ErrorProvider1.SetError(txtApellido, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same rule as the surname: an empty name blocks leaving the box and records the
    ''' control.
    ''' </summary>
    Private Sub txtNombre_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtNombre.Validating
        'Si no escribió nada aviso
        If txtNombre.Text.Length = 0 Then


            ErrorProvider1.SetError(txtNombre, "Debe ingresar el Nombre")

            e.Cancel = True
            controlValidado = CType(sender, Control)

        Else

            ErrorProvider1.SetError(txtNombre, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Warns about an empty document only once. The flag is cleared and validation is not
    ''' cancelled, so focus still moves on. Leaving the box empty a second time clears the warning.
    ''' </summary>
    Private Sub txtDocumento_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDocumento.Validating
        'Si no escribió nada aviso
        If txtDocumento.Text.Length = 0 And dniRecordar Then

            ErrorProvider1.SetError(txtDocumento, "Recuerde colocar el documento")
            dniRecordar = False


        Else

            ErrorProvider1.SetError(txtDocumento, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The picker value is compared with the text date 1900-01-01 through late-bound conversion.
    ''' Like the document reminder, this warning appears once and does not block.
    ''' </summary>
    Private Sub dtpFechaNacimiento_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles dtpFechaNacimiento.Validating
        'Si no escribió nada aviso
        If chkFechaNacimiento.Checked And dtpFechaNacimiento.Value = "1900-01-01 00:00:00" And cumpleRecordar Then

            ErrorProvider1.SetError(dtpFechaNacimiento, "Recuerde colocar la fecha de cumpleaños")
            cumpleRecordar = False


        Else

            ErrorProvider1.SetError(dtpFechaNacimiento, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Fails when nothing with a value is selected. It also fails when the text was edited after a
    ''' choice: if "Rosario" is selected but the text reads "Rosari", the names differ and focus is
    ''' held.
    ''' </summary>
    Private Sub cbxLocalidad_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbxLocalidad.Validating

        If cbxLocalidad.SelectedValue = 0 Then

            ErrorProvider1.SetError(cbxLocalidad, "Seleccione la localidad")
            e.Cancel = True
            controlValidado = CType(sender, Control)
        ElseIf CType(cbxLocalidad.SelectedItem, localidad).nombre <> cbxLocalidad.Text Then
            ErrorProvider1.SetError(cbxLocalidad, "Seleccione la localidad")
            e.Cancel = True
            controlValidado = CType(sender, Control)
        Else

            ErrorProvider1.SetError(cbxLocalidad, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' SelectedValue is Nothing when the typed text matches no item, which blocks leaving the
    ''' combo.
    ''' </summary>
    Private Sub cbxProfesion_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbxProfesion.Validating


        If cbxProfesion.SelectedValue Is Nothing Then
            ErrorProvider1.SetError(cbxProfesion, "Seleccione una Profesion valida")
            e.Cancel = True
            controlValidado = CType(sender, Control)

        Else

            ErrorProvider1.SetError(cbxProfesion, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as the profession combo.
    ''' </summary>
    Private Sub cbxOcupacion_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cbxOcupacion.Validating


        If cbxOcupacion.SelectedValue Is Nothing Then
            ErrorProvider1.SetError(cbxOcupacion, "Seleccione una Ocupacion valida")
            e.Cancel = True
            controlValidado = CType(sender, Control)

        Else

            ErrorProvider1.SetError(cbxOcupacion, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' An empty box or a Paraguay client skips the check. Otherwise FuncUtiles.CuitValido decides,
    ''' and an invalid value holds focus until it is corrected.
    ''' </summary>
    Private Sub txtCuil_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtCuil.Validating
        If txtCuil.TextLength = 0 Then Exit Sub
        If esParaguay Then Exit Sub
        If FuncUtiles.CuitValido(txtCuil.Text) Then

            ErrorProvider1.SetError(sender, Nothing)

        Else
            ErrorProvider1.SetError(sender, "El CUIT no es válido")
            e.Cancel = True
            controlValidado = CType(sender, Control)
        End If
    End Sub


End Class
