' Sets up the client data form when it opens. It applies the session style, caps text inputs at
' the database column sizes, fills combo boxes from shared enumerations and binds grids and lists
' to collections of the client object in Cls.Cliente. It also enables or locks controls according
' to the session user's permissions. FrmAsociado_Load drives the sequence: AgregarPestanias
' rebuilds the tab set and may create the dynamic characteristics form, then combos and bindings
' are set before CargarCliente runs, and only afterwards is that characteristics form asked to
' mark its selections. CargarDatosNutricionales and CargarFidelizacion fill the nutrition and
' loyalty sections from the same client object.
Imports modEntities
Imports modEntidad
Imports modFunciones
Imports modEstilos
Imports modImagenes
Imports modFiscal
Imports modGeografia
Imports modWebServices
Imports modPermisos
Imports modRecursos
Imports modComunicacion

Partial Public Class FrmAsociado
    Inherits Form


#Region "Sección Razones Sociales"

    ''' <summary>
    ''' Order matters here: tabs are rebuilt before frmCaracDim is read further down, and every
    ''' combo has its data source before CargarCliente is called, so values set there can match
    ''' existing items.
    ''' </summary>
    Private Sub FrmAsociado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        ' The document box uses the column's numeric precision, while the name and address boxes
        ' use the column's character length.
        txtDocumento.MaxLength = ClsEnumerados.Instancia.getPrecisionColumn("entidad", "nro_documento")
        txtApellido.MaxLength = ClsEnumerados.Instancia.getLengthColumn("entidad", "apellido")
        txtNombre.MaxLength = ClsEnumerados.Instancia.getLengthColumn("entidad", "nombre")
        txtDomicilio.MaxLength = ClsEnumerados.Instancia.getLengthColumn("entidad", "domicilio")

        ' Columns must be defined in the designer because AutoGenerateColumns is turned off before
        ' each grid gets a DataSource, so unmapped properties of the bound objects are not shown.
        dgvPersonasRelacionadas.AutoGenerateColumns = False
        DGVlst_Telefono.AutoGenerateColumns = False
        dgvMotivaciones.AutoGenerateColumns = False
        dgvCuenta.AutoGenerateColumns = False

        TraerFotosWebService()

        AgregarPestanias()

        '¿Permite modificar la categoria?
        If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR CATEGORIA CLIENTE") Then
            '¿Habilita el boton para abilitar la posibilidad de cambiar la categoria?
            btnHabilitarCategoria.Enabled = True
            '¿Dehabilita la posibilidad de cambiar la categoria?
            cbxCategoria.Enabled = False
        Else
            btnHabilitarCategoria.Enabled = False
            cbxCategoria.Enabled = True
        End If

        ' Only existing clients (id > 0) can have their surname and first name locked; a new
        ' client always keeps them editable so they can be entered.
        If CType(Cls.Cliente, modEntities.entidad).id > 0 Then
            '¿Permite modificar la titularidad?
            If Not ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR TITULARIDAD CLIENTE") Then
                txtApellido.Enabled = False
                txtNombre.Enabled = False
            End If
        End If

        ' The client label comes from the NOMBRE_CARACTER parameter with "Cliente" as default, and
        ' it is reused in the window title, the tab and the group box, e.g. a value of "Socio"
        ' gives the title "Datos del Socio".
        Dim etiquetaCliente As String = parametro.GetValor("NOMBRE_CARACTER", "Cliente", "Nombre con el cual identificamos a nuestro cliente, por lo general 'cliente'")
        Me.Text = "Datos del " & etiquetaCliente
        tabAsociado.Text = etiquetaCliente
        GroupBox6.Text = "Vínculos del " & etiquetaCliente

        cbxIva.DataSource = ClsEnumerados.Instancia.lst_CondicionIVA

        'Inicializamos el combo de categorias
        If parametro.GetValor("MOSTRAR_CATEGORIA_CLIENTE", "NO", "Indica si muestra categorias para seleccionar al cliente") = "SI" Then
            lblCategoria.Visible = True
            cbxCategoria.Visible = True
            With cbxCategoria
                .ValueMember = "id"
                .DisplayMember = "categoria"
                Dim lstCategorias As New List(Of cliente_categoria)
                ' If any of the user's roles has its own category list, the combo offers the union
                ' of those lists; otherwise it offers every client category.
                If ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol.Find(Function(x) x.Rol.vLstClienteCategoria.Count > 0) IsNot Nothing Then
                    For Each usurol In ClsVariablesSesion.Instancia.Usuario.lst_UsuarioRol
                        If usurol.Rol.vLstClienteCategoria.Count > 0 Then
                            For Each ccat In usurol.Rol.vLstClienteCategoria
                                ' Duplicates are detected by reference (Is), not by id, so two
                                ' different objects with the same id would both be added.
                                If lstCategorias.Find(Function(y) y Is ccat) Is Nothing Then lstCategorias.Add(ccat)
                            Next
                        End If
                    Next
                Else
                    lstCategorias = ClsEnumerados.Instancia.lstClienteCategoria
                End If

                'cargo las que tiene en el cliente
                For Each ccli In Cls.Cliente.lst_ClienteClienteCat
                    ' The client's current non-deleted categories are added even when the user's
                    ' roles would not offer them, so the saved value can still be shown and
                    ' selected.
                    If ccli.EstadoFila <> "D" Then
                        If lstCategorias.Find(Function(y) y Is ccli.vCategoria) Is Nothing Then
                            ' The lookup goes by id in the global list, skipping null entries and
                            ' links without a category id, because vCategoria may be a different
                            ' object from the one in the list.
                            Dim c As cliente_categoria = ClsEnumerados.Instancia.lstClienteCategoria.Find(Function(x) x IsNot Nothing AndAlso ccli.cliente_categoria_id IsNot Nothing AndAlso x.id = ccli.cliente_categoria_id)
                            If c IsNot Nothing Then
                                lstCategorias.Add(c)
                            End If
                        End If
                    End If
                Next
                .DataSource = lstCategorias
                ' Selection priority: the client's first category when the client exists and that
                ' category is in the list, otherwise "ADM. PUBLICA" when present, otherwise the
                ' first item in the list.
                If CType(Cls.Cliente, modEntities.entidad).id > 0 AndAlso Cls.Cliente.lst_ClienteClienteCat.Count > 0 AndAlso lstCategorias.Find(Function(x) x.id = Cls.Cliente.lst_ClienteClienteCat.First.cliente_categoria_id) IsNot Nothing Then
                    .SelectedValue = Cls.Cliente.lst_ClienteClienteCat.First.cliente_categoria_id
                ElseIf lstCategorias.Find(Function(x) x.categoria = "ADM. PUBLICA") IsNot Nothing Then : .SelectedValue = lstCategorias.Find(Function(x) x.categoria = "ADM. PUBLICA").id
                Else : .SelectedValue = lstCategorias.First.id
                End If
            End With
        Else
            lblCategoria.Visible = False
            cbxCategoria.Visible = False
        End If

        cbxTipoRelacion.DataSource = ClsEnumerados.Instancia.lst_Relacion
        ' The vendor combo and its checkbox start disabled; chkVendedor is also forced unchecked
        ' at the end of the load.
        cbxVendedor.Enabled = False
        chkVendedor.Enabled = False
        cbxSexo.DataSource = ClsEnumerados.Instancia.lst_Sexo
        cbxTipoDocumento.DataSource = ClsEnumerados.Instancia.lst_Tipo_Doc
        cbxTipoDocumento.SelectedItem = "D.N.I."
        cbxEstadoCivil.DataSource = ClsEnumerados.Instancia.lst_Estado_Civil
        cbxAlimentacionActual.DataSource = ClsEnumerados.Instancia.lst_ingesta_alimentaria_actual

        '-combo países
        With cbxPais
            .DisplayMember = "nombre"
            .ValueMember = "id"
            .DataSource = ClsEnumerados.Instancia.Paises
        End With

        'COMBO VENDEDOR
        With cbxVendedor
            .DisplayMember = "v_ApeyNom"
            .ValueMember = "usuario_id"
            ' A placeholder "SIN ESPECIFICAR" entry with a blank first name is placed first, so
            ' index 0 means no vendor.
            Dim sinEspecificar As New List(Of usuario_sucursal)
            Dim usEmp As New usuario_sucursal
            Dim usu As New usuario
            usu.apellido = "SIN ESPECIFICAR"
            usu.nombre = " "
            usEmp.Usuario = usu
            sinEspecificar.Add(usEmp)
            ' Vendors are users of the session branch who have a role with the additional
            ' es_vendedor = 1 and at least one deposit, sorted by full name.
            Dim lstVend As List(Of usuario_sucursal) = ClsVariablesSesion.Instancia.Sucursal.lst_UsuarioSucursal.Where(Function(us) us.Usuario.lst_UsuarioRol.Find(Function(X) X.Rol.hasAdicional("es_vendedor", "1")) IsNot Nothing And us.Usuario.lstDepositoEntidad.Count > 0).OrderBy(Function(us) us.v_ApeyNom).ToList()
            sinEspecificar.AddRange(lstVend)
            .DataSource = sinEspecificar
            ' The client's vendor is selected only if it appears in the list; otherwise the
            ' placeholder at index 0 is selected.
            If sinEspecificar.Exists(Function(u) u.usuario_id = Cls.Cliente.usuario_id) Then .SelectedValue = Cls.Cliente.usuario_id Else .SelectedIndex = 0
        End With
        'FIN COMBO VENDEDOR

        '-combo profesiones
        With cbxProfesion
            .DisplayMember = "profesion"
            .ValueMember = "id"
            .DataSource = ClsEnumerados.Instancia.Profesiones
        End With

        '-combo ocupaciones
        With cbxOcupacion
            .DisplayMember = "ocupacion"
            .ValueMember = "id"
            .DataSource = ClsEnumerados.Instancia.Ocupaciones
        End With
        'FIN PESTAÑA DATOS COMPLEMEMTARIOS


        '-combo sucursal
        With cbxSucursal
            .DisplayMember = "v_EmpresaSucursal"
            .ValueMember = "id"
            .DataSource = ClsEnumerados.Instancia.lst_Sucursal
        End With

        '-lstbox de mails
        With lstMail
            .DisplayMember = "v_email"
            .ValueMember = "id"
        End With

        ' Emails bind straight to the entity's list, while telephones below get a filtered copy.
        bgsEmail.DataSource = CType(Cls.Cliente, modEntities.entidad).lstMail
        lstMail.DataSource = bgsEmail

        '--------

        bgsTelefono.DataSource = CType(Cls.Cliente, modEntities.entidad).lst_Telefono.FindAll(Function(x) x.EstadoFila <> "D")
        ' FindAll builds a new list without rows marked D, so the telephone grid works on that
        ' copy rather than on the entity's own list.
        DGVlst_Telefono.DataSource = bgsTelefono

        ' Transport is read from the client's additional values under the key "Transporte".
        txtTransporteHabitual.Text = Cls.Cliente.getAdicional("Transporte")

        ' A new client (id = 0) gets the session branch's country, province and locality as
        ' defaults, set parent first.
        If CType(Cls.Cliente, modEntities.entidad).id = 0 Then
            Dim loc As localidad = ClsVariablesSesion.Instancia.Sucursal.Localidad
            cbxPais.SelectedValue = loc.Provincia.pais_id
            cbxProvincia.SelectedValue = loc.Provincia.id
            cbxLocalidad.SelectedValue = loc.id
        End If

        cbxSucursal.SelectedValue = ClsVariablesSesion.Instancia.Sucursal.id

        'Pestaña más datos
        cbxEstadoPropiedad.DataSource = ClsEnumerados.Instancia.lst_Estado_Propiedad
        cbxPagoPropiedad.DataSource = ClsEnumerados.Instancia.lst_Pago_Propiedad
        cbxRelacionLaboral.DataSource = ClsEnumerados.Instancia.lst_Relacion_Laborales

        ' The accounts grid uses the entity's list directly through its binding source.
        bgsEntidadCuenta.DataSource = Cls.Cliente.Entidad.lstEntidadCuenta
        dgvCuenta.DataSource = bgsEntidadCuenta

        pnlFechaBloqueo.Visible = False
        ToolTip1.SetToolTip(btnAutorizarBloquearCliente, "Autorización para BLOQUEAR CLIENTE")
        ' Users with the BLOQUEAR CLIENTE permission edit the block checkbox and date directly;
        ' all others see the authorize button and get those controls disabled.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "BLOQUEAR CLIENTE") Then
            btnAutorizarBloquearCliente.Visible = False
            chkBloquearCliente.Enabled = True
            lblApartirDe.Enabled = True ' Actualmente es el nombre del label
            dtpFechaBloqueo.Enabled = True
        Else
            btnAutorizarBloquearCliente.Visible = True
            chkBloquearCliente.Enabled = False
            lblApartirDe.Enabled = False
            dtpFechaBloqueo.Enabled = False
        End If

        CargarCliente()

        ' PARTICULAR is selected after CargarCliente so it is the default phone type when adding
        ' numbers.
        cbxTipoTel.SelectedItem = "PARTICULAR"

        ' frmCaracDim is created only in AgregarPestanias, when the user has the characteristics
        ' permission and CLIENTE. characteristics exist.
        If frmCaracDim IsNot Nothing Then
            frmCaracDim.setCaracteristicasSeleccionadas()
        End If

        Me.txtDocumento.Select()
        Me.txtDocumento.Focus()

        chkVendedor.Checked = False

        'ENTREGA
        If esParaguay Then
            lblCUIL.Text = "RUC"
        End If

    End Sub

    ''' <summary>
    ''' Clearing the tab control and adding three fixed pages removes any other designer page;
    ''' optional pages are appended after them, characteristics before images.
    ''' </summary>
    Private Sub AgregarPestanias()

        tabGeneral.TabPages.Clear()
        tabGeneral.TabPages.Add(tabAsociado)
        tabGeneral.TabPages.Add(tabDatosComple)
        tabGeneral.TabPages.Add(tabMasDatos)

        Label23.Visible = False
        cbxSucursal.Visible = False
        btnBloqueoSucursal.Visible = False
        lblVendedor.Visible = False
        Label69.Visible = False
        mtbCupo.Visible = False
        Label20.Visible = False
        txtLegajo.Visible = False
        Label7.Visible = False
        txtExdomicilio.Visible = False
        Label25.Visible = False
        cbxProfesion.Visible = False
        Label3.Visible = False
        cbxSexo.Visible = False
        Label4.Visible = False
        cbxEstadoCivil.Visible = False
        Label16.Visible = False
        dtpFechaCasamiento.Visible = False
        CheckBoxAniversario.Visible = False
        Label17.Visible = False
        txtDomicilioLaboral1.Visible = False

        'Si el usuario tiene el permiso de agregar caracteristicas a cliente entonces crea un formulario dinamico para cargar y seleccionar la caracteristica
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR_CLIENTE_CARACTERISTICA") Then
            If ClsEnumerados.Instancia.lstCaracteristica.Exists(Function(x) x.vPrefijoTipo = "CLIENTE.") Then
                ' Only entity characteristics whose type starts with "CLIENTE." are collected, and
                ' their characteristics are passed to the dynamic form as the current selection.
                Dim lstEntCar As List(Of entidad_caracteristica) = CType(Cls.Cliente, entidad).lstEntidadCaracteristica.FindAll(Function(x) x.Caracteristica.tipo.StartsWith("CLIENTE."))
                frmCaracDim = New modEntidad.FrmCaracteristicasDinam("CLIENTE.", lstEntCar.Select(Function(x) x.Caracteristica).ToList(), ClsVariablesSesion.Instancia)
                tabGeneral.TabPages.Add(frmCaracDim.tbpCaracteristicas)
                ' The dynamic form is never shown itself, so its load routine is called by hand to
                ' fill the tab page hosted here.
                frmCaracDim.FrmCaracteristicasDinam_Load(frmCaracDim, Nothing)

                'Elimino estas características para que luego cuando guarde no me las guarde porque las voy a sacar de la lista y lo guardo en los lst_AdicionalEntidad
                For Each entCar In lstEntCar
                    entCar.EstadoFila = "D"
                Next
            End If
        End If

        ' The images tab appears only when some characteristic's type, trimmed and upper-cased,
        ' equals tipoCarDocumentoCli.
        If ClsEnumerados.Instancia.lstCaracteristica.Exists(Function(x) x.tipo.Trim.ToUpper = tipoCarDocumentoCli) Then
            frmImgAdm = New FrmImagenesEntidadAdm(CType(Cls.Cliente, entidad), True)
            tabGeneral.TabPages.Add(frmImgAdm.tbpImagenes)
            frmImgAdm.FrmImagenesEntidadAdm_Load(frmImgAdm, Nothing)
        End If

    End Sub

    Private Sub btnBuscarProducto_Click(sender As Object, e As EventArgs) Handles btnBuscarProducto.Click
    End Sub

    ''' <summary>
    ''' Adds the pending intolerance only when its product id is non-zero, then rebinds the grid to
    ''' entries that are not deleted and have a product.
    ''' </summary>
    <Obsolete("Ya no se usa el botón agregar")>
    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click

        'Busca el producto seleccionado
        If Cls.ClienteIntolerancias.Producto.id = 0 Then
            MsgBox("Cargue el producto")
        Else

            'Agrega el producto a la lista
            Cls.lstClienteIntolerancias.Add(Cls.ClienteIntolerancias)
            'Refresca la lista de productos
            bgsIntoleranciaProductos.DataSource = Cls.lstClienteIntolerancias.FindAll(Function(x) x.EstadoFila <> "D" And x.Producto.id <> 0)
            ' ResetBindings(False) tells the grid the list content changed without a schema
            ' change, so it redraws its rows.
            bgsIntoleranciaProductos.ResetBindings(False)
            txtDescProd.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Binds the product intolerance and characteristic grids, copies product intolerances into
    ''' Cls.lstClienteIntolerancias, then copies the nutrition record into the controls and
    ''' checklists.
    ''' </summary>
    Public Sub CargarDatosNutricionales()

        Me.dgvProductos.AutoGenerateColumns = False
        Me.dgvEntidadCaracteristicas.AutoGenerateColumns = False

        ' The grid shows intolerances with a non-zero product link id, while the copy below keeps
        ' those whose product id is non-zero.
        bgsIntoleranciaProductos.DataSource = CType(Cls.Cliente, entidad).lst_Intolerancias.FindAll(Function(x) x.cliente_intolerancia_producto_id <> 0)

        dgvProductos.DataSource = bgsIntoleranciaProductos

        dgvEntidadCaracteristicas.DataSource = Cls.Cliente.Entidad.lstEntidadCaracteristica.FindAll(Function(x) x.EstadoFila <> "D").ToList()
        ' AddRange appends, so each call adds these entries to the list again.
        Cls.lstClienteIntolerancias.AddRange(CType(Cls.Cliente, entidad).lst_Intolerancias.FindAll(Function(x) x.Producto.id <> 0))

        Dim cliNutri As cliente_nutricional = CType(Cls.Cliente, entidad).ClienteNutricional
        ' The nutrition record is marked U on every load, whether or not any field is edited
        ' later.
        cliNutri.EstadoFila = "U"

        txtPeso.Text = cliNutri.peso
        txtEstatura.Text = cliNutri.estatura
        ' A blank or whitespace diagnosis shows a prompt to enter weight and height instead.
        If cliNutri.diagnostico_nutricional.Trim.Length > 0 Then
            lblDiagNutric.Text = cliNutri.diagnostico_nutricional
        Else
            lblDiagNutric.Text = "(Indicar peso y estatura)"
        End If
        txtDiagMed.Text = cliNutri.diagnostico_medico
        txtMedTrat.Text = cliNutri.medico_tratante
        txtObsAlimenticio.Text = cliNutri.observaciones
        txtExpDietas.Text = cliNutri.experiencia_dietas
        cbxAlimentacionActual.Text = cliNutri.ingesta_alimentos_actual

        calcularImc()

        Dim dietas As Array
        ' tipo_dieta is split on commas without trimming; each piece equal to a checklist item
        ' checks it, and any other piece goes to txtOtraDieta, e.g. "VEGANA,KETO" with only VEGANA
        ' listed checks VEGANA and shows KETO. An empty value yields one empty piece, which clears
        ' txtOtraDieta unless an empty item exists.
        dietas = cliNutri.tipo_dieta.Split(",")

        For Each dieta In dietas
            Dim lstDietasMarcados As IEnumerable(Of Object)
            lstDietasMarcados = clbTipoDieta1.Items.Cast(Of Object).Where(Function(x) x.Equals(dieta))

            If lstDietasMarcados.Count > 0 Then
                clbTipoDieta1.SetItemChecked(clbTipoDieta1.Items.IndexOf(lstDietasMarcados.First), True)
            Else
                txtOtraDieta.Text = dieta
            End If
        Next

        'Intoleracias
        For Each intoleranciaCliente In CType(Cls.Cliente, entidad).lst_Intolerancias

            Dim lstIntolerancias As IEnumerable(Of Object)
            ' An intolerance is checked only when its v_elemento equals a checklist item;
            ' intolerances with no matching item are ignored.
            lstIntolerancias = clbIntolerancia.Items.Cast(Of Object).Where(Function(x) x.Equals(intoleranciaCliente.v_elemento))

            'Si existe el elemento se marca
            If lstIntolerancias.Count > 0 Then
                clbIntolerancia.SetItemChecked(clbIntolerancia.Items.IndexOf(lstIntolerancias.First), True)
            End If

        Next

        'Alimentos restringidos
        Dim arrAlimRestr As Array
        arrAlimRestr = cliNutri.alimentos_restringidos.Split(",")


    End Sub

    ''' <summary>
    ''' Builds the tree first, then binds the motivations grid straight to the client's list and
    ''' loads the valued text and the hobbies tree.
    ''' </summary>
    Private Sub CargarFidelizacion()
        Dim cliente As cliente = Cls.Cliente

        'cargar items del menu principal en el treeview
        InicializarArbol()
        dgvMotivaciones.DataSource = cliente.lst_Motivacion

        txtValora.Text = cliente.valora
        Cls.ArmarArbolClienteHobbie(HobbieTreeView)
    End Sub


#End Region


End Class
