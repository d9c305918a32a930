' Copies a member between the `Cls.Cliente` entity and this form's controls, and drives its save.
' `CargarCliente` fills the controls from the entity and marks it "U" or "N".
' `BtnGuardarCliente_Click` validates the form, gates a repeated document number behind an
' authorization, and writes the controls back onto the entity and its credit data. It then
' reconciles category and characteristic rows and hands everything to `Cls.SaveCliente`. Child
' rows carry an `EstadoFila` flag: "N" new, "D" deleted, "" restored. The mail and phone lists
' show only rows not flagged "D". Permission buttons unlock the block, branch and seller controls,
' and `_tienePermisoVendedor` decides whether the seller is copied on save.
Imports modEntities
Imports modImagenes
Imports modEntidad
Imports modPermisos

Partial Public Class FrmAsociado
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Once the final confirmation is accepted, the control values are written onto `Cls.Cliente`
    ''' before `SaveCliente` runs, so a failed save still leaves the entity holding the form's
    ''' values.
    ''' </summary>
    Private Sub BtnGuardarCliente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGuardarCliente.Click
        ' Cleared before validating so `SeleccionarPestanaConError` does not act on a control left
        ' over from an earlier attempt.
        controlValidado = Nothing
        If Not Me.ValidateChildren Then
            SeleccionarPestanaConError()
            Exit Sub
        End If

        ' The duplicate check runs only for numeric text of two or more characters: "7" or "12A"
        ' skip it. Numeric text beyond the UInt32 range makes `CUInt` throw.
        If IsNumeric(txtDocumento.Text) AndAlso txtDocumento.Text.Trim.Length >= 2 Then
            Dim c As New ClsCliente With {.Cliente = Cls.Cliente}
            Dim rta_doc As Boolean = c.IsExistNroDoc(CUInt(txtDocumento.Text.Trim), "")
            If rta_doc Then
                ' The default button is No, so pressing Enter cancels the save.
                If MessageBox.Show("El DNI ingresado ya existe. ¿Está seguro de que desea guardarlo? Requiere autorización.", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    ' Answering Yes is not enough: the user also needs the repeated-document
                    ' permission, or the save stops here.
                    If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario,
                                                    "ALTA CLIENTE DNI REPETIDO", True, "",
                                                    "Creado dinamicamente, agregar descripcion") Then
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If
        End If

        ' Answering No leaves without touching the entity. Every assignment below happens only on
        ' Yes.
        Dim result As DialogResult = MessageBox.Show("¿Está seguro de que desea guardar los datos?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None)
        If result = DialogResult.No Then
            Exit Sub
        Else
            With Cls.Cliente
                .cuil = txtCuil.Text
                ' An empty combo or text box keeps the entity's previous value, so clearing these
                ' fields on screen does not erase them.
                If Not cbxEstadoCivil.Text = "" Then
                    .estado_civil = cbxEstadoCivil.Text
                End If
                If Not txtDocumento.Text = "" Then
                    .nro_documento = txtDocumento.Text
                End If
                If Not mtbCupo.Text = "" Then
                    ' `CDec` follows the current culture's decimal separator.
                    .cupo = CDec(mtbCupo.Text)
                End If

                'Aniversario
                If CheckBoxAniversario.Checked Then
                    .fecha_casamiento = dtpFechaCasamiento.Value
                Else
                    ' An unset date is stored as the column type's default from `dbCOLUMNS`, not
                    ' Nothing. `CargarCliente` reads 1900-01-01 as "no date" when it loads.
                    .fecha_casamiento = CDate(dbCOLUMNS.getDefaultValue(.fecha_casamiento.GetType))
                End If

                .apellido = txtApellido.Text
                .nombre = txtNombre.Text
                ' Text typed into the combo that is not a known value falls back to the first
                ' entry of `lst_Sexo`.
                If ClsEnumerados.Instancia.lst_Sexo.Contains(cbxSexo.Text) Then
                    .sexo = cbxSexo.Text
                Else
                    .sexo = ClsEnumerados.Instancia.lst_Sexo.First
                End If
                .domicilio = txtDomicilio.Text
                If (chkFechaNacimiento.Checked) Then
                    .fecha_nacimiento = dtpFechaNacimiento.Value
                Else
                    .fecha_nacimiento = CDate(dbCOLUMNS.getDefaultValue(.fecha_nacimiento.GetType))
                    ' `tieneanio` is set only in this branch. A checked birth date leaves it as it
                    ' was.
                    .tieneanio = True
                End If
                If chkBloquearCliente.Checked = True Then
                    .fecha_bloqueo = dtpFechaBloqueo.Value
                Else
                    .fecha_bloqueo = CDate(dbCOLUMNS.getDefaultValue(.fecha_bloqueo.GetType))
                End If
                .tipo_documento = cbxTipoDocumento.Text
                .observacion = txtObservaciones.Text
                .iva = cbxIva.Text
                ' With no locality selected, the entity keeps its previous `localidad_id`.
                If cbxLocalidad.SelectedValue > 0 Then .localidad_id = cbxLocalidad.SelectedValue
                If Not txtLegajo.Text = "" Then .legajo = txtLegajo.Text
                .exdomicilio = txtExdomicilio.Text
                .domicilio_laboral = txtDomicilioLaboral1.Text
                ' This may be overwritten below with the session's branch when the combo yields 0.
                .sucursal_id = cbxSucursal.SelectedValue
                .profesion_id = cbxProfesion.SelectedValue

                ' A profession of 0 (no selection) is replaced by the first profession in the
                ' enumerations.
                If .profesion_id = 0 Then
                    .profesion_id = ClsEnumerados.Instancia.Profesiones.First.id
                End If
                .ocupacion_id = cbxOcupacion.SelectedValue

                ' The seller is copied only after `btnBloqueoVendedor` granted permission.
                ' Otherwise the stored seller stays unchanged.
                If _tienePermisoVendedor Then
                    .usuario_id = cbxVendedor.SelectedValue
                End If
                .tienemail = chkMail.Checked

                ' Asigno por defecto la sucursal a la que pertece el Usuario si no se selecciona ninguna
                If cbxSucursal.SelectedValue = 0 Then
                    .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                End If

                'Datos Adicionales
                .setAdicional("Transporte", txtTransporteHabitual.text)

            End With
            'Datos crediticios
            Dim QueryTabPagesDC = (From t As TabPage In Me.tabGeneral.TabPages.Cast(Of Object)()
                                   Where t.Name = Me.tabDatosComple.Name
                                   Select t).ToList

            ' A nonzero `Count` converts to True. Credit data is written only while the
            ' complementary tab is still in `tabGeneral`, so a removed tab leaves
            ' `Dato_Crediticio` untouched.
            If QueryTabPagesDC.Count Then
                With Cls.Cliente.Dato_Crediticio
                    .domicilio_propiedad = txtDomicilioDatosCrediticios.Text
                    .estado_propiedad = cbxEstadoPropiedad.Text
                    ' `pago_propiedad` is also written further down whenever the combo has text,
                    ' even if it is disabled.
                    If cbxPagoPropiedad.Enabled Then
                        .pago_propiedad = cbxPagoPropiedad.Text
                    End If

                    .habita_desde = dtpHabitaDesde.Value
                    If dtpFechaFin.Enabled Then
                        .fecha_fin = dtpFechaFin.Value
                    End If
                    .propietario = txtPropietario.Text
                    ' This second assignment wins over the earlier one. With "Otros", the free
                    ' text plus a period is stored: "Casa familiar" becomes "Casa familiar.".
                    If cbxEstadoPropiedad.Text = "Otros" Then
                        .estado_propiedad = txtOtrosCasos.Text + "."
                    Else
                        .estado_propiedad = cbxEstadoPropiedad.Text
                    End If
                    .lugar_trabajo = txtLugarTrabajo.Text
                    ' This is overwritten further down with the combo's display text, which is
                    ' what finally gets stored.
                    .relacion_laboral = cbxRelacionLaboral.SelectedValue
                    .fecha_ingreso = dtpFechaIngreso.Value
                    .jubilado_caja = txtJubiladoCaja.Text
                    If Not txtNroBeneficiario.Text = "" Then .nro_beneficiario = CInt(txtNroBeneficiario.Text)
                    If Not txtIngresosMensuales.Text = "" Then .ingresos = txtIngresosMensuales.Text
                    If Not txtIngresosDemostrables.Text = "" Then .ingresos_demostrables = txtIngresosDemostrables.Text
                    If Not txtOtrosIngresos.Text = "" Then .otros_ingresos = txtOtrosIngresos.Text
                    If Not cbxPagoPropiedad.Text = "" Then .pago_propiedad = cbxPagoPropiedad.Text
                    .relacion_laboral = cbxRelacionLaboral.Text
                    .observaciones = txtObservacionesDatosLaborales.Text
                    ' The twelve reference fields are joined in order with no separator, e.g.
                    ' "Casa" and "Calle 1" give "CasaCalle 1".
                    .referenciascomerciales = txtCasa1.Text + txtDomicilio1.Text + txtTEParticular1.Text + txtContacto1.Text + txtCasa2.Text + txtDomicilio2.Text + txtTEParticular2.Text + txtContacto2.Text + txtCasa3.Text + txtDomicilio3.Text + txtTEParticular3.Text + txtContacto3.Text
                    ' Copies the entity id onto the credit row so both refer to the same entity.
                    .entidad_id = Cls.Cliente.entidad_id
                End With

            End If
        End If
        ' Tratamiento de categoria
        ' Reemplaza la categoria de la grilla por la categoria del combo (solo si es distinta)
        If cbxCategoria.SelectedItem IsNot Nothing AndAlso cbxCategoria.SelectedValue IsNot Nothing Then
            Dim nuevaCategoriaId As Integer = CInt(cbxCategoria.SelectedValue)

            ' Active means any row not flagged "D", including new "N" rows added in this session.
            Dim categoriasActivas = Cls.Cliente.lst_ClienteClienteCat.FindAll(Function(x) x.EstadoFila <> "D")

            ' Solo actuar si hay exactamente una activa y es distinta a la del combo
            Dim ccc2Activa = If(categoriasActivas.Count = 1, categoriasActivas.First(), Nothing)
            ' The category counts as unchanged only with exactly one active row matching the
            ' combo. Active rows for 3 and 5 with the combo on 3 flag both "D" and add a new row
            ' for 3.
            Dim yaTieneLaCategoria = ccc2Activa IsNot Nothing AndAlso
                 ccc2Activa.cliente_categoria_id = nuevaCategoriaId

            If Not yaTieneLaCategoria Then
                ' Marcar todas las existentes como eliminadas
                For Each ccc2 In Cls.Cliente.lst_ClienteClienteCat
                    ' Every row is flagged, including ones already "D" and unsaved "N" rows.
                    ccc2.EstadoFila = "D"
                Next

                ' Agregar nueva categoría
                Dim nuevaCat As New cliente_cliente_cat()
                nuevaCat.cliente_categoria_id = nuevaCategoriaId
                nuevaCat.EstadoFila = "N"
                Cls.Cliente.lst_ClienteClienteCat.Add(nuevaCat)
            End If
        End If
        ' Selected characteristics are only added or restored here. Ones the user deselected keep
        ' their current flag.
        If frmCaracDim IsNot Nothing Then
            Dim lstcar As List(Of caracteristica) = CType(frmCaracDim, FrmCaracteristicasDinam).getCaracteristicasSeleccionadas()
            For Each cdo In lstcar
                Dim ec = Cls.Cliente.lstEntidadCaracteristica.Find(Function(x)
                                                                       Return x.caracteristica_id = cdo.id
                                                                   End Function)
                If ec IsNot Nothing Then
                    If ec.EstadoFila = "D" Then
                        ' Clearing "D" to "" restores a row that was marked for deletion.
                        ec.EstadoFila = ""
                    End If
                Else
                    ec = New entidad_caracteristica
                    ec.caracteristica_id = cdo.id
                    ec.EstadoFila = "N"
                    Cls.Cliente.lstEntidadCaracteristica.Add(ec)
                End If
            Next
        End If

        ' On success the form returns OK and `Tag` hands the saved entity to the caller.
        If Cls.SaveCliente(tabGeneral, tabAsociado, tabDatosComple) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Tag = Cls.Cliente
            MessageBox.Show("El Cliente se ha guardado con éxito", "Éxito!!", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' "N" was set by `CargarCliente` for a member without `entidad_id`, so the prefactura
            ' offer appears only for new members.
            If Cls.Cliente.EstadoFila_cliente = "N" Then
                'Esto es para saber si el cliente es nuevo y solo darle la opcion de ventas en null
                If MessageBox.Show("Desea ir a la PREFACTURA del cliente " + Cls.Cliente.ApeyNom.ToUpper(), "Ir a Prefactura", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' Keeps `Entidad.id` equal to `entidad_id` before the entity is passed to the
                    ' prefactura form.
                    Cls.Cliente.Entidad.id = Cls.Cliente.entidad_id
                    Dim frmPrefacturaCliente As New FrmPrefacturaCliente(Cls.Cliente)
                    frmPrefacturaCliente.Parent = Nothing
                    frmPrefacturaCliente.ShowDialog()
                    ' Runs only after the modal prefactura form has been closed.
                    Me.Close()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks up the parents of the failing control and selects each enclosing `TabPage` in its
    ''' `TabControl`, so nested tabs all end up visible. Then it tries to focus the control. It does
    ''' nothing when no control was recorded or when that control belongs to another form.
    ''' </summary>
    Private Sub SeleccionarPestanaConError()
        If controlValidado Is Nothing OrElse controlValidado.FindForm IsNot Me Then Exit Sub

        Dim control As Control = controlValidado
        Do While control IsNot Nothing
            If TypeOf control Is TabPage AndAlso TypeOf control.Parent Is TabControl Then
                Dim tabControl As TabControl = CType(control.Parent, TabControl)
                Dim tabPage As TabPage = CType(control, TabPage)

                ' Guards against a page whose parent is a `TabControl` but which is not in its
                ' `TabPages`.
                If tabControl.TabPages.Contains(tabPage) Then
                    tabControl.SelectedTab = tabPage
                End If
            End If
            control = control.Parent
        Loop

        ' Intentar mover el foco
        Try
            ' Focus errors are swallowed; the tab selection above still holds.
            If controlValidado.CanFocus Then controlValidado.Focus()
        Catch
            ' Puede fallar si el control no puede recibir foco
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure a category id is available in the combo, so that selecting it by `SelectedValue`
    ''' works. It acts only when the combo's `DataSource` is a `List(Of cliente_categoria)`. An id
    ''' missing from `lstClienteCategoria` adds nothing.
    ''' </summary>
    Private Sub AsegurarCategoriaEnCombo(ByVal categoriaId As Integer)
        Dim lstAux As List(Of cliente_categoria) = TryCast(cbxCategoria.DataSource, List(Of cliente_categoria))

        If lstAux IsNot Nothing Then
            ' Verifica si ya está en la lista por su Id
            If lstAux.Find(Function(x) x.id = categoriaId) Is Nothing Then
                ' Buscar en el medio completo
                Dim categoria = ClsEnumerados.Instancia.lstClienteCategoria.Find(Function(x) x.id = categoriaId)
                If categoria IsNot Nothing Then
                    lstAux.Add(categoria)
                    ' A plain List raises no change notifications, so the combo is unbound and
                    ' rebound with its members set again to show the added item.
                    cbxCategoria.DataSource = Nothing
                    cbxCategoria.DisplayMember = "categoria"
                    cbxCategoria.ValueMember = "id"
                    cbxCategoria.DataSource = lstAux
                End If
            End If
        End If
    End Sub


    Private Sub CargarCliente()
        With Cls.Cliente
            ' An existing entity is marked for update and takes its id from `entidad_id`. A new
            ' one is marked "N" and starts unblocked.
            If (.entidad_id <> 0) Then
                .EstadoFila_cliente = "U"
                .id = .entidad_id
            Else
                .EstadoFila_cliente = "N"
                chkBloquearCliente.Checked = False
                pnlFechaBloqueo.Visible = False
            End If
            txtCuil.Text = .cuil
            txtApellido.Text = .apellido
            txtNombre.Text = .nombre
            cbxEstadoCivil.Text = .estado_civil


            If cbxSexo.Items.Contains(.sexo) Then
                cbxSexo.Text = .sexo
            Else
                cbxSexo.Text = ClsEnumerados.Instancia.lst_Sexo.First
            End If

            txtDomicilio.Text = .domicilio
            ' 1900-01-01 means "no birth date": the checkbox is unchecked, but the picker still
            ' receives the stored value.
            If (.fecha_nacimiento = Date.Parse("1900-01-01 00:00:00")) Then
                chkFechaNacimiento.Checked = False
            Else
                chkFechaNacimiento.Checked = True
            End If
            dtpFechaNacimiento.Enabled = chkFechaNacimiento.Checked
            dtpFechaNacimiento.Value = .fecha_nacimiento
            cbxTipoDocumento.Text = .tipo_documento
            If .vTieneFechaBloqueo Then
                pnlFechaBloqueo.Visible = True
                dtpFechaBloqueo.Value = .fecha_bloqueo
                chkBloquearCliente.Checked = True
            Else
                chkBloquearCliente.Checked = False
            End If
            ' `Val` hides an empty or "0" document; `txtDocumento` then keeps whatever it held.
            If Val(.nro_documento) <> 0 Then
                txtDocumento.Text = .nro_documento
            End If
            ' Binds the full `lstMail`; the add and delete handlers later rebind to a copy without
            ' "D" rows.
            bgsEmail.DataSource = .lstMail
            If .lstMail.Count > 0 Then
                ' Any mail row, including one flagged "D", turns `tienemail` on.
                .tienemail = True
            End If
            bgsEmail.ResetBindings(False)

            txtObservaciones.Text = .observacion
            cbxIva.Text = .iva
            ' A single photo on the entity is moved into `lstFoto` as a new row and cleared.
            ' `nroFoto` then counts it with the rest.
            If Not .foto Is Nothing Then
                Dim f As New foto
                f.foto = .foto
                f.EstadoFila = "N"
                .lstFoto.Add(f)
                .foto = Nothing
            End If
            nroFoto = .lstFoto.Count
            MostrarFoto()
            btnFotoDetener.Top = btnFotoIniciar.Top

            ' Country, province and locality are set in that order. Any exception, such as a
            ' locality without a province, is shown as a message and loading goes on.
            If Not .localidad_id = 0 Then
                Try
                    cbxPais.SelectedValue = .Localidad.Provincia.pais_id
                    cbxProvincia.SelectedValue = .Localidad.Provincia.id
                    cbxLocalidad.SelectedValue = .localidad_id
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If


            If Val(.legajo) <> 0 Then
                txtLegajo.Text = .legajo
            End If
            ' The decimal `cupo` is converted to text with the current culture.
            mtbCupo.Text = .cupo
            txtExdomicilio.Text = .exdomicilio
            txtDomicilioLaboral1.Text = .domicilio_laboral


            'Si la cadena esta vacia, significa que no ha introducido valores
            If .fecha_casamiento = Date.Parse("1900-01-01 00:00:00") Then
                CheckBoxAniversario.Checked = False
            Else
                CheckBoxAniversario.Checked = True
            End If

            ' The picker is editable only when an anniversary date exists.
            dtpFechaCasamiento.Enabled = CheckBoxAniversario.Checked
            dtpFechaCasamiento.Value = .fecha_casamiento

            If Not .sucursal_id = 0 Then
                cbxSucursal.SelectedValue = .sucursal_id
            Else
                cbxSucursal.Text = ""
            End If


            If Not .profesion_id = 0 Then
                cbxProfesion.SelectedValue = .profesion_id
            End If
            If Not .ocupacion_id = 0 Then
                cbxOcupacion.SelectedValue = .ocupacion_id
            End If

            If Not .usuario_id = 0 Then cbxVendedor.SelectedValue = .usuario_id


            ' Phones flagged "D" are hidden by binding to a filtered copy of the list.
            bgsTelefono.DataSource = (From t In Cls.Cliente.lst_Telefono
                                      Where Not t.EstadoFila = "D").ToList
            bgsTelefono.ResetBindings(False)

            ' The count includes rows flagged "D".
            If .lst_Telefono.Count > 0 Then
                .tienetelefono = True

            End If
            chkMail.Checked = .tienemail

            ReiniciarGrid()

            ' Only the first category row is shown, whatever its flag. Nothing happens while the
            ' combo is hidden.
            If cbxCategoria.Visible Then
                If Cls.Cliente.lst_ClienteClienteCat.Count > 0 Then
                    ' 25-11-2024: arreglamos el problema de cors de los clientes con categoria
                    AsegurarCategoriaEnCombo(.lst_ClienteClienteCat.First.cliente_categoria_id)
                    ' `AsegurarCategoriaEnCombo` runs first so this id is in the combo's list;
                    ' otherwise the selection would not take.
                    cbxCategoria.SelectedValue = .lst_ClienteClienteCat.First.cliente_categoria_id
                End If
            End If

        End With
        ' An existing member's credit data is shown, so that saving keeps what is not changed.
        If Cls.Cliente.entidad_id <> 0 Then CargarDatoCrediticio()
    End Sub

    Private Sub btnAutorizarBloquearCliente_Click(sender As Object, e As EventArgs) Handles btnAutorizarBloquearCliente.Click

        ' A granted "BLOQUEAR CLIENTE" permission enables the block checkbox and its date. A
        ' refusal changes nothing and shows no message.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario,
                                         "BLOQUEAR CLIENTE", True, "",
                                         "Creado dinamicamente, agregar descripcion") = True Then

            chkBloquearCliente.Enabled = True
            lblApartirDe.Enabled = True
            dtpFechaBloqueo.Enabled = True
        End If
    End Sub


    Private Sub chkBloquearCliente_CheckedChanged(sender As Object, e As EventArgs) Handles chkBloquearCliente.CheckedChanged
        ' The date panel follows the checkbox, so the block date can only be edited while blocking
        ' is on.
        If chkBloquearCliente.Checked Then
            pnlFechaBloqueo.Visible = True
            pnlFechaBloqueo.Enabled = True
        Else
            pnlFechaBloqueo.Visible = False
            pnlFechaBloqueo.Enabled = False
        End If
    End Sub

    Private Sub txtDocumento_Enter(sender As Object, e As EventArgs) Handles txtDocumento.Enter
        txtDocumento.SelectAll()
    End Sub

    ''' <summary>
    ''' A new mail is added only when `FrmMail` returns OK, with its `Tag` as the row. The form is
    ''' disposed either way.
    ''' </summary>
    Private Sub btoAddMail_Click(sender As Object, e As EventArgs) Handles btoAddMail.Click
        Dim frmmail As New FrmMail(ClsVariablesSesion.Instancia)
        If frmmail.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cls.Cliente.lstMail.Add(frmmail.Tag)
            bgsEmail.DataSource = (From em1 As mail In Cls.Cliente.lstMail
                                   Where (Not em1.EstadoFila Like "D")).ToList
            bgsEmail.ResetBindings(False)
        End If
        frmmail.Dispose()
    End Sub

    Private Sub btoDelMail_Click(sender As Object, e As EventArgs) Handles btoDelMail.Click
        If Not lstMail.SelectedItem Is Nothing Then
            Dim em As mail = lstMail.SelectedItem
            ' A saved mail (id above 0) is flagged "D" so the save can delete it. An unsaved one
            ' is just removed from the list.
            If em.id > 0 Then
                em.EstadoFila = "D"
            Else
                Cls.Cliente.lstMail.Remove(lstMail.SelectedItem)
            End If
            bgsEmail.DataSource = (From em1 As mail In Cls.Cliente.lstMail
                                   Where (Not em1.EstadoFila Like "D")).ToList
            bgsEmail.ResetBindings(False)
        End If
    End Sub

    Private Sub lstMail_DoubleClick(sender As Object, e As EventArgs) Handles lstMail.DoubleClick
        If Not lstMail.SelectedItem Is Nothing Then
            Dim em As mail = lstMail.SelectedItem
            Dim frmmail As New FrmMail(em, ClsVariablesSesion.Instancia)
            ' `FrmMail` edits the selected mail in place, so a refresh of the bindings is enough.
            If frmmail.ShowDialog() = Windows.Forms.DialogResult.OK Then
                bgsEmail.ResetBindings(False)
            End If
        End If
    End Sub

    Private Sub btnBloqueoSucursal_Click(sender As Object, e As EventArgs) Handles btnBloqueoSucursal.Click
        Dim ua As New usuario_autorizado
        Dim tenpermiso As Boolean = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario,
                                                                "UNLOCK_SUC", True, "",
                                                                "Creado dinamicamente, agregar descripcion")

        ' Access is granted by the "UNLOCK_SUC" permission. Without it the branch combo stays
        ' disabled and an error message is shown.
        If ua.autorizado_id > 0 Or tenpermiso Then
            cbxSucursal.Enabled = True
        Else
            MessageBox.Show("Ud. No esta autorizado a la operacion que desea realizar", "Cancelado",
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnBloqueoVendedor_Click(sender As Object, e As EventArgs) Handles btnBloqueoVendedor.Click
        Dim ua As New usuario_autorizado
        Dim tenpermiso As Boolean = ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario,
                                                                "UNLOCK_VENDEDOR", True, "",
                                                                "Creado dinamicamente, agregar descripcion")

        ' A refusal also relocks the combo and clears the flag, so a seller chosen earlier is no
        ' longer copied on save.
        If ua.autorizado_id > 0 Or tenpermiso Then
            _tienePermisoVendedor = True
            cbxVendedor.Enabled = True
        Else
            cbxVendedor.Enabled = False
            _tienePermisoVendedor = False
            MessageBox.Show("Ud. No esta autorizado a la operacion que desea realizar", "Cancelado",
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub chkMail_CheckedChanged(sender As Object, e As EventArgs) Handles chkMail.CheckedChanged
        ' The mail list and its buttons follow the checkbox.
        lstMail.Enabled = chkMail.Checked
        btoAddMail.Enabled = chkMail.Checked
        btoDelMail.Enabled = chkMail.Checked
    End Sub

    Private Sub lstMail_DataSourceChanged(sender As Object, e As EventArgs) Handles lstMail.DataSourceChanged
        ' The mail checkbox stays enabled only while no mails are bound. Once some are shown, it
        ' cannot be changed.
        chkMail.Enabled = bgsEmail.Count = 0
    End Sub

End Class
