Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports modEntities
Imports modFunciones
Imports modEntidad
Imports modPermisos

''' <summary>
''' Holds one client being edited, together with its related rows, and writes them to the database
''' inside a single transaction. Form code fills Cliente and its child lists and sets each row's
''' EstadoFila mark. SaveCliente then writes the client row first and passes its entidad_id to the
''' Persistir helpers, which insert, update or delete each child according to that mark; any
''' exception rolls the whole save back. Before a client is created, BuscarEntidades or
''' BuscarEntidadesRelacionadas look for existing entities with a matching name or document, and
''' when the user picks one they copy it into Cliente and set EstadoFila_cliente, which decides
''' whether SaveCliente inserts or upserts. The category and hobby trees are built from the shared
''' ClsEnumerados cache, and their check boxes are turned back into cliente_cliente_cat and
''' cliente_hobbie rows.
''' </summary>
Public Class ClsCliente
    Inherits ClsMain

    Public Sub New()
        MyBase.New()
        ' The flag is read once here, with "0" as the default passed to parametro.GetValor, so a
        ' later change to the parameter is not seen by an instance that already exists.
        UsaFotosWebService = parametro.GetValor("USA WEBSERVICE FOTOS", "0", "Si las fotos se guardan en un webservice en vez de la BD.", modEntities.ClsEnumerados.Acceso.RESTRINGIDO, "IMAGENES")
    End Sub

#Region "Variables"
    ''' <summary>
    ''' Every related object in this region is created empty on the first read of its property, so
    ''' form code can set fields without checking for Nothing; assigning Nothing only makes the next
    ''' read build a new empty instance.
    ''' </summary>
    Private _sfgUser As sf_guard_user
    Public Property sfgUser As sf_guard_user
        Get
            If IsNothing(_sfgUser) Then
                _sfgUser = New sf_guard_user
            End If
            Return _sfgUser
        End Get
        Set(value As sf_guard_user)
            _sfgUser = value
        End Set
    End Property
    Private _ClienteSucursal As cliente_sucursal
    Public Property ClienteSucursal As cliente_sucursal
        Get
            If IsNothing(_ClienteSucursal) Then
                _ClienteSucursal = New cliente_sucursal
            End If
            Return _ClienteSucursal
        End Get
        Set(value As cliente_sucursal)
            _ClienteSucursal = value
        End Set
    End Property
    Private _ClienteIntolerancias As cliente_intolerancias
    Public Property ClienteIntolerancias As cliente_intolerancias
        Get
            If IsNothing(_ClienteIntolerancias) Then
                _ClienteIntolerancias = New cliente_intolerancias
            End If
            Return _ClienteIntolerancias
        End Get
        Set(value As cliente_intolerancias)
            _ClienteIntolerancias = value
        End Set
    End Property
    Private _Cliente As cliente
    Public Property Cliente() As cliente
        Get
            If _Cliente Is Nothing Then
                _Cliente = New cliente()
            End If
            Return _Cliente
        End Get

        Set(ByVal value As cliente)
            _Cliente = value

        End Set
    End Property
    Private _Telefono As telefono
    Public Property Telefono() As telefono
        Get
            If _Telefono Is Nothing Then
                _Telefono = New telefono()
            End If
            Return _Telefono
        End Get

        Set(ByVal value As telefono)
            _Telefono = value

        End Set
    End Property
    Private _ClienteClienteCat As cliente_cliente_cat
    Public Property ClienteClienteCat() As cliente_cliente_cat
        Get
            If IsNothing(_ClienteClienteCat) Then
                _ClienteClienteCat = New cliente_cliente_cat
            End If
            Return _ClienteClienteCat
        End Get
        Set(ByVal value As cliente_cliente_cat)
            _ClienteClienteCat = value
        End Set
    End Property
    Private _ClienteCategoria As cliente_categoria
    Public Property ClienteCategoria() As cliente_categoria
        Get
            If IsNothing(_ClienteCategoria) Then
                _ClienteCategoria = New cliente_categoria
            End If
            Return _ClienteCategoria
        End Get
        Set(ByVal value As cliente_categoria)
            _ClienteCategoria = value
        End Set
    End Property

    Private _EntidadCaracteristica As entidad_caracteristica
    Public Property EntidadCaracteristica As entidad_caracteristica
        Get
            If IsNothing(_EntidadCaracteristica) Then
                _EntidadCaracteristica = New entidad_caracteristica
            End If
            Return _EntidadCaracteristica
        End Get
        Set(value As entidad_caracteristica)
            _EntidadCaracteristica = value
        End Set
    End Property
    Private _Motivacion As motivacion
    Public Property Motivacion As motivacion
        Get
            If IsNothing(_Motivacion) Then
                _Motivacion = New motivacion
            End If
            Return _Motivacion
        End Get
        Set(value As motivacion)
            _Motivacion = value
        End Set
    End Property

    Private _EntidadCuenta As entidad_cuenta

    Public Property EntidadCuenta() As entidad_cuenta
        Get
            If IsNothing(_EntidadCuenta) Then
                _EntidadCuenta = New entidad_cuenta
            End If
            Return _EntidadCuenta
        End Get
        Set(value As entidad_cuenta)
            _EntidadCuenta = value
        End Set
    End Property

#End Region

#Region "Listas"
    Private _lstClienteCategoria As List(Of cliente_categoria)
    ''' <summary>
    ''' The getter ignores the backing field and always returns the shared ClsEnumerados category
    ''' list, so additions and removals made through this property in ModificarCategoria change that
    ''' shared cache for every user of it.
    ''' </summary>
    Public Property lstClienteCategoria As List(Of cliente_categoria)
        Get
            Return ClsEnumerados.Instancia.lstClienteCategoria
        End Get
        Set(value As List(Of cliente_categoria))
            _lstClienteCategoria = value
        End Set
    End Property
    ''' <summary>
    ''' Like the single objects above, these lists are created empty on first read, so loops over
    ''' them do nothing when no data was loaded.
    ''' </summary>
    Private _lstCliente As List(Of cliente)
    Public Property lstCliente As List(Of cliente)
        Get
            If _lstCliente Is Nothing Then
                _lstCliente = New List(Of cliente)()
            End If
            Return _lstCliente
        End Get

        Set(ByVal value As List(Of cliente))
            _lstCliente = value

        End Set
    End Property
    Private _lstClienteIntolerancias As List(Of cliente_intolerancias)
    Public Property lstClienteIntolerancias As List(Of cliente_intolerancias)
        Get
            If _lstClienteIntolerancias Is Nothing Then
                _lstClienteIntolerancias = New List(Of cliente_intolerancias)()
            End If
            Return _lstClienteIntolerancias
        End Get

        Set(ByVal value As List(Of cliente_intolerancias))
            _lstClienteIntolerancias = value

        End Set
    End Property
    Private _lstClienteSucursal As List(Of cliente_sucursal)
    Public Property lstClienteSucursal As List(Of cliente_sucursal)
        Get
            If _lstClienteSucursal Is Nothing Then
                _lstClienteSucursal = New List(Of cliente_sucursal)()
            End If
            Return _lstClienteSucursal
        End Get

        Set(ByVal value As List(Of cliente_sucursal))
            _lstClienteSucursal = value

        End Set
    End Property
    Private _lstZona As List(Of zona)
    Public Property lstZona As List(Of zona)
        Get
            If _lstZona Is Nothing Then
                _lstZona = New List(Of zona)()
            End If
            Return _lstZona
        End Get

        Set(ByVal value As List(Of zona))
            _lstZona = value

        End Set
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Replaces the whole result list with the rows that match the search text; the other arguments
    ''' to FillListByStrBusqueda are fixed at False, 0 and Nothing.
    ''' </summary>
    Public Sub FindClientes(StrBusqueda As String)
        lstCliente = Cliente.FillListByStrBusqueda(StrBusqueda, False, getConn, 0, Nothing).ToList
    End Sub

    ''' <summary>
    ''' Marks the current client as inactive instead of deleting it, and writes an audit entry
    ''' naming the client, the document and the session user. Returns True after commit; on any
    ''' exception the transaction is rolled back, the message is shown and False is returned, so
    ''' callers only need to check the result.
    ''' </summary>
    Public Function BajaCliente() As Boolean
        IniciarTrn()
        Try
            'Loguear
            Dim lg As New log
            lg.fechahora = ClsVariablesSesion.Instancia.FechaHora
            lg.log = "BAJA - Cliente: " & Cliente.ApeyNom & " DNI: " & Cliente.nro_documento & " - Usuario: " & ClsVariablesSesion.Instancia.Usuario.nombre
            lg.tabla = "cliente"
            lg.clave = Cliente.id
            lg.log_categoria_id = log_categoria.getLogCategoriaId("BAJA CLIENTE")
            lg.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            lg.EstadoFila = "N"
            lg.Insert(ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.getTrn)

            ' Only baja and the update timestamp change; the row and its telephones, mails and
            ' categories stay in the database.
            With Cliente
                .fecha_actualizacion = FechaHora
                .baja = True
                .Update(getConn, gettrn)
            End With
            gettrn.Commit()
            Return True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

    Public Property UsaFotosWebService As Boolean

    ''' <summary>
    ''' Returns a value from a cryptographic random source in the half-open range [min, max),
    ''' because the remainder of division by max - min is at most max - min - 1. When max is not
    ''' greater than min, the call returns min without drawing anything.
    ''' </summary>
    Public Function getAleatorio(ByVal min As Integer, ByVal max As Integer) As Integer
        If max <= min Then
            Return min
        End If
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            Dim buffer(3) As Byte
            rng.GetBytes(buffer)
            ' Four random bytes give an unsigned value from 0 to 4294967295. The range is computed
            ' as Long so that max - min cannot overflow Integer when min is negative.
            Dim valor As UInteger = BitConverter.ToUInt32(buffer, 0)
            Dim rango As Long = CLng(max) - min
            ' Example with min 100000 and max 999999: rango is 899999, the remainder lies in
            ' 0..899998, and the result lies in 100000..999998, which always fits back into
            ' Integer.
            Return CInt(min + (valor Mod rango))
        End Using
    End Function

    ''' <summary>
    ''' Derives the login credentials for sfgUser from the plain password and stores them. A
    ''' six-digit random number joined with the username goes through getMd5 to form the salt, and
    ''' getSha1 of the salt followed by the password forms the stored password, so the same password
    ''' yields a different stored value on each call. username must be set before calling, because
    ''' it is part of the salt input.
    ''' </summary>
    Public Sub PersistirSfGuard(ByVal Password As String)
        Dim aleatorio As Integer = getAleatorio(100000, 999999)
        Dim str As String = aleatorio.ToString & sfgUser.username
        Dim b64 As String = sfgUser.getMd5(str)
        Dim str2 As String = b64 & Password
        Dim pass As String = sfgUser.getSha1(str2)

        sfgUser.salt = b64
        sfgUser.password = pass
        Try
            ' InsertUpdate is called with Nothing as the transaction argument instead of gettrn,
            ' unlike the writes in SaveCliente.
            sfgUser.InsertUpdate(ClsVariablesSesion.Instancia.getConn, Nothing)
        Catch x As Exception
            ' Any failure is rethrown as a new exception whose message is the full text of the
            ' original, including its type and stack trace.
            Throw New Exception(x.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current client and all of its related rows inside the transaction opened by
    ''' IniciarTrn, and returns True after commit. The client row is written before any child,
    ''' because every child copies Cliente.entidad_id. Any exception rolls the save back, shows an
    ''' error box and returns False, so a failed save leaves none of these writes in place.
    ''' </summary>
    Public Function SaveCliente(tabGeneral As TabControl, tabAsociado As TabPage, tabDatosComple As TabPage) As Boolean
        IniciarTrn()
        ' Branch offices are written only when the "USA CLIENTE SUCURSAL" parameter is on; its
        ' default is "0".
        Dim flgSucursal As Boolean = parametro.GetValor("USA CLIENTE SUCURSAL", "0", "Si el sistema maneja sucursales para clientes")

        Try
            ' Every save sets the client's state to the first entry of the cached Estados list,
            ' whatever state it had before.
            Cliente.estado_id = ClsEnumerados.Instancia.Estados.First.id

            ' A client with entidad_id 0, or one marked "N" because the chosen entity had no
            ' client row, is inserted; any other client goes through the update path.
            If (Cliente.entidad_id = 0) Or (Cliente.EstadoFila_cliente = "N") Then
                Cliente.Insert(getConn, gettrn)

                '----- Telefonos -----
                PersistirTelefonosCliente()

                'Categorias 
                PersistirCategoriasCliente()

                PersistirMailsCliente()
                '---- Fin Mail ----
                If flgSucursal Then
                    PersistirSucursalesCliente()
                End If
                'Relaciones
                PersistirRelaciones()
                UpdateCuentas()

                ' loguear el alta
                Dim l As New log("ALTA CLIENTE", "cliente", Cliente.ApeyNom & " " & Cliente.cuitOdni & " " & Cliente.domicilio)
                ' The new id is attached to the audit entry, so the entry can be traced to the row
                ' just inserted.
                l.setAdicional("id", Cliente.id)
                l.Insert(getConn, gettrn)

                ' Adding the client to lstCliente lets an open search list show it without running
                ' FindClientes again.
                lstCliente.Add(Cliente)
            Else
                ' The stored row is read before InsertUpdate so that ClsDiffObject compares it
                ' with the edited copy; reading it afterwards would show no differences.
                Dim ClienteOriginal As New cliente
                ClienteOriginal.FillBycliente(Cliente.id, getConn)
                Dim origYact As New ClsDiffObject(ClienteOriginal, Cliente)
                ' An audit entry is written only when at least one field changed, and it lists the
                ' changes on one line; a save without edits logs nothing.
                If origYact.vDiferenciasEnLinea.Length > 0 Then
                    Dim l As New log("ACTUALIZACION CLIENTE", "cliente", Cliente.ApeyNom & " " & Cliente.cuitOdni & ": " & origYact.vDiferenciasEnLinea)
                    l.setAdicional("id", Cliente.id)
                    l.Insert(getConn, gettrn)
                End If
                Cliente.InsertUpdate(getConn, gettrn)

                '---- Telefonos ----
                PersistirTelefonosCliente()
                '---- Fin Telefonos ----
                'Clientes Categorias
                PersistirCategoriasCliente()

                '---- Fin CategoriasCliente ----

                '---- Mail ----
                PersistirMailsCliente()
                '---- Fin Mail ----

                If flgSucursal Then
                    PersistirSucursalesCliente()
                End If

                'Relaciones
                PersistirRelaciones()
                UpdateCuentas()
            End If
            Dim imgf As New modImagenes.ClsImagenFoto
            ' Photos receive the client's entidad_id after both branches, because a new client has
            ' it only after the insert above; they are then handed to ClsImagenFoto to store.
            For Each f As foto In Cliente.lstFoto
                f.entidad_id = Cliente.entidad_id
            Next
            imgf.PersistirFotos(Cliente.lstFoto)

            ' Credit data is saved only when tabGeneral still contains a page with the same name
            ' as tabDatosComple; otherwise that step is skipped.
            If (From t As TabPage In tabGeneral.TabPages Where t.Name = tabDatosComple.Name).ToList.Count <> 0 Then
                Cliente.Dato_Crediticio.entidad_id = Cliente.entidad_id
                Cliente.Dato_Crediticio.InsertUpdate(getConn, gettrn)
            End If

            PersistirEntidadCaracteristicas()
            gettrn.Commit()
            Return True
        Catch ex As Exception
            ' Rollback undoes every write made with gettrn in this call, including the audit
            ' entries.
            gettrn.Rollback()

            MessageBox.Show("Ha ocurrido un error." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rows marked "N" or "U" are upserted and rows marked "D" are deleted; any other mark leaves
    ''' the row untouched. entidad_id is set on every row first, so rows added before the client
    ''' existed are linked to it.
    ''' </summary>
    Public Sub PersistirEntidadCaracteristicas()
        For Each ec As entidad_caracteristica In Cliente.lstEntidadCaracteristica
            ec.entidad_id = Cliente.entidad_id
            If ec.EstadoFila = "N" Or ec.EstadoFila = "U" Then
                ec.InsertUpdate(getConn, gettrn)
            ElseIf ec.EstadoFila = "D" Then
                ec.Delete(getConn, gettrn)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike the other helpers, any mark other than "N", "U" or "D", including an empty one, still
    ''' goes through InsertUpdate, so every relation in the list is written on each save.
    ''' </summary>
    Public Sub PersistirRelaciones()
        For Each r As relacion In Cliente.lst_Relacion
            r.entidad_id_Origen = Cliente.entidad_id
            If r.EstadoFila = "N" Then
                r.Insert(getConn, gettrn)
            ElseIf r.EstadoFila = "U" Then
                r.Update(getConn, gettrn)
            ElseIf r.EstadoFila = "D" Then
                r.Delete(getConn, gettrn)
            Else
                r.InsertUpdate(getConn, gettrn)
            End If
        Next
    End Sub
    ''' <summary>
    ''' An empty mark means the account is unchanged and is skipped. "D" deletes the account, and
    ''' every other mark links the account to the client and upserts it.
    ''' </summary>
    Public Sub UpdateCuentas()
        For Each cue As entidad_cuenta In Cliente.Entidad.lstEntidadCuenta
            If cue.EstadoFila = "D" Then
                cue.Delete(getConn, gettrn)
            ElseIf cue.EstadoFila = "" Then
                'nada
            Else
                cue.entidad_id = Cliente.entidad_id
                cue.InsertUpdate(getConn, gettrn)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same rule as UpdateCuentas: an empty mark is skipped, "D" is deleted, and anything else is
    ''' linked to the client and upserted.
    ''' </summary>
    Public Sub PersistirFotos()
        For Each f As foto In Cliente.lstFoto
            If f.EstadoFila = "D" Then
                f.Delete(getConn, gettrn)
            ElseIf f.EstadoFila = "" Then
                'nada
            Else
                f.entidad_id = Cliente.entidad_id
                f.InsertUpdate(getConn, gettrn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only "N", "U" and "D" are acted on; telephones with any other mark are only relinked in
    ''' memory.
    ''' </summary>
    Public Sub PersistirTelefonosCliente()
        For Each tel As telefono In Cliente.lst_Telefono
            tel.entidad_id = Cliente.entidad_id
            If tel.EstadoFila = "N" Then
                ' The id returned by Insert is kept on the object, so later updates of the same
                ' object can target that row.
                tel.id = tel.Insert(getConn, gettrn)
            ElseIf tel.EstadoFila = "U" Then
                tel.Update(getConn, gettrn)
            ElseIf tel.EstadoFila = "D" Then
                tel.Delete(getConn, gettrn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the client's nutritional record and the rows tied to it, using
    ''' lstClienteIntolerancias from this class and the characteristics of Cliente.Entidad. It uses
    ''' gettrn, so the caller must have a transaction open and must commit it.
    ''' </summary>
    Public Sub PersistirClienteNutricional()
        With Cliente.ClienteNutricional
            ' Deleting the nutritional record also deletes every loaded intolerance and every
            ' characteristic of the entity, whatever their own marks are.
            If .EstadoFila = "D" Then
                .Delete(getConn, gettrn)
                For Each ci As cliente_intolerancias In lstClienteIntolerancias
                    ci.Delete(getConn, gettrn)
                Next
                For Each ce As entidad_caracteristica In Cliente.Entidad.lstEntidadCaracteristica
                    ce.Delete(getConn, gettrn)
                Next

            Else

                ' The nutritional record is keyed by the client's entidad_id rather than by an id
                ' of its own.
                .cliente_nutricional_id = Cliente.entidad_id
                .InsertUpdate(getConn, gettrn)

                For Each ci As cliente_intolerancias In lstClienteIntolerancias
                    If ci.EstadoFila = "D" Then
                        ci.Delete(getConn, gettrn)
                    Else
                        ci.entidad_id = Cliente.entidad_id
                        ci.InsertUpdate(getConn, gettrn)
                    End If
                Next

                For Each ce As entidad_caracteristica In Cliente.Entidad.lstEntidadCaracteristica
                    If ce.EstadoFila = "D" Then
                        ce.Delete(getConn, gettrn)
                    ElseIf ce.EstadoFila = "N" Or ce.entidad_id = 0 Then
                        ce.entidad_id = Cliente.entidad_id
                        ce.caracteristica_id = ce.Caracteristica.id
                        ce.Insert(getConn, gettrn)
                    End If
                Next

            End If
        End With
    End Sub
    ''' <summary>
    ''' Deletes the category links marked "D" and inserts those marked "N"; rows marked "U" or left
    ''' empty already exist and are left alone. The delete loop walks a copy made with ToList
    ''' because it removes items from the real list, and removing from a list while enumerating it
    ''' fails. Deleted rows are taken out of the list, so a second save does not delete them again.
    ''' </summary>
    Public Sub PersistirCategoriasCliente()

        '-------ELIMINAR-------'
        For Each cc As cliente_cliente_cat In Cliente.lst_ClienteClienteCat.ToList

            If cc.EstadoFila = "D" Then 'si la linea elimina no inserto 
                cc.entidad_id = Cliente.entidad_id
                cc.Delete(getConn, gettrn)
                Cliente.lst_ClienteClienteCat.Remove(cc)
            End If
        Next
        '----INSERTAR CLIENTE_CLIENTE_CAT-----
        'para cuando vengo de la pantalla cliente categoria no esten repetidos
        For Each ccinsert As cliente_cliente_cat In Cliente.lst_ClienteClienteCat
            If ccinsert.EstadoFila = "N" Then
                ccinsert.entidad_id = Cliente.entidad_id 'lo agregue luego de una modificacion
                ccinsert.Insert(getConn, gettrn)
                ' Clearing the mark after the insert keeps a later save, or a return from the
                ' category screen, from inserting the same link twice.
                ccinsert.EstadoFila = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mails are replaced as a whole: every stored mail of the entity is deleted, then every mail
    ''' in the list that is not marked "D" is inserted again, whatever its mark.
    ''' </summary>
    Public Sub PersistirMailsCliente()
        '------ Eliminar ------'
        For Each oldmail As mail In mail.FillListByEntidad(Cliente.entidad_id, getConn)
            oldmail.Delete(getConn, gettrn)
        Next
        '------ Insertar ------'
        For Each m As mail In Cliente.lstMail.Where(Function(x) Not x.EstadoFila = "D")
            m.entidad_id = Cliente.entidad_id
            m.Insert(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' A motivation without an id is treated as new and inserted unless it is marked "D"; otherwise
    ''' "U" updates and "D" deletes. Rows that have an id and any other mark are skipped.
    ''' </summary>
    Public Sub UpdateMotivaciones()
        For Each m As motivacion In Cliente.lst_Motivacion
            If m.id = 0 And Not m.EstadoFila = "D" Then
                m.entidad_id = Cliente.entidad_id
                m.Insert(getConn, gettrn)
            ElseIf m.EstadoFila = "U" Then
                m.Update(getConn, gettrn)
            ElseIf m.EstadoFila = "D" Then
                m.Delete(getConn, gettrn)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only "N" and "D" are written. entidad_id is not set here, so new rows keep the value given
    ''' when ControlarCheckHobbie created them.
    ''' </summary>
    Public Sub GuardarHobbieCliente()
        For Each ch As cliente_hobbie In Cliente.lst_ClienteHobbie
            If ch.EstadoFila = "N" Then
                ch.Insert(getConn, gettrn)
            ElseIf ch.EstadoFila = "D" Then
                ch.Delete(getConn, gettrn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Branch offices not marked "D" are linked to the client and upserted. Those marked "D" are
    ''' not deleted but flagged through UpdateBaja, and only when they have an id, since a row that
    ''' was never stored has nothing to flag.
    ''' </summary>
    Public Sub PersistirSucursalesCliente()
        If Cliente.lst_Cliente_sucursal.Where(Function(cc) Not cc.EstadoFila = "D").ToList.Count > 0 Then
            For Each css As cliente_sucursal In Cliente.lst_Cliente_sucursal.Where(Function(cc) Not cc.EstadoFila = "D")
                css.cliente_id = Cliente.entidad_id
                css.InsertUpdate(getConn, gettrn)
            Next
        End If

        For Each css As cliente_sucursal In Cliente.lst_Cliente_sucursal.Where(Function(cc) cc.EstadoFila = "D" And cc.id > 0)
            css.UpdateBaja(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' Looks up existing entities that match the surname, name and document number, then lets the
    ''' user pick one to reuse instead of creating a new record.
    ''' </summary>
    Public Sub BuscarEntidades(apellido As String, nombre As String, nrodocumento As UInt32)
        '-- Buscar Existente
        Dim listent As New List(Of entidad)
        listent = entidad.FillListByFilter(getConn, apellido, nombre, nrodocumento, "", "TODOS", False, "")
        ' Tomar la cabecera para mensaje: 10 elementos + mensaje 
        mensajeBuscarClientes(listent)
    End Sub
    ''' <summary>
    ''' Does nothing for an empty list. Otherwise it lists up to ten names in a yes/no box. On Yes,
    ''' a single match is loaded directly, and several matches open DlgEntidad, whose Tag returns
    ''' the chosen entity. Cliente is replaced by a new object in both cases, so unsaved edits to
    ''' the previous one are dropped.
    ''' </summary>
    Public Sub mensajeBuscarClientes(ByVal listent As List(Of entidad))
        '-- Buscar Existente
        Dim MSG As String
        Dim CantPalabras As Integer
        If listent.Count > 0 Then 'Si el listado de entidades traidas por el buscador no esta vacio.
            MSG = ""
            ' Example: 25 matches show the first 10 names, and 4 matches show all 4. Exactly 10
            ' matches also get the extra "...", because only CantPalabras is checked.
            If listent.Count > 10 Then 'Si el listado de entidades traidas por el buscador supera los 10 limito el mensaje a 10.
                CantPalabras = 10
            Else 'sino tomamos el listado de las palabras que nos trajo el buscador
                CantPalabras = listent.Count
            End If
            For i As Integer = 0 To CantPalabras - 1 'for para recorrer el listado de palabras 
                MSG = MSG & listent.Item(i).AyN.ToString() & vbNewLine
            Next
            If CantPalabras = 10 Then
                MSG += "..."
            End If
            If MessageBox.Show("Se encontraron los siguientes registros con datos similares." & vbNewLine & "Desea usar alguno de ellos en vez de crear uno nuevo?" & vbNewLine & vbNewLine & MSG & "...", "Registros similares", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                ' The client row is read first and the entity fields are then copied over it, so
                ' name, document and contact data come from the entity.
                If listent.Count = 1 Then
                    Cliente = New cliente
                    Cliente.FillBycliente(listent.Item(0).id, getConn)
                    cargarEntidadEnCliente(listent.Item(0))

                Else
                    Dim f As DlgEntidad = CType(ClsPermisos.loadForm(New DlgEntidad(listent, False), True), DlgEntidad)
                    f.MdiParent = Nothing
                    If f.ShowDialog() = DialogResult.OK Then
                        Cliente = New cliente
                        cargarEntidadEnCliente(f.Tag)
                        Cliente.FillBycliente(f.Tag.id, getConn)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Searches by surname, name and document. When nothing matches, the client is marked new for
    ''' both the entity and the client row, so SaveCliente will insert it.
    ''' </summary>
    Public Sub BuscarEntidadesRelacionadas(apellido As String, nombre As String, dni As Integer)
        '-- Buscar Existente
        Dim listent As New List(Of entidad)
        listent = entidad.FillListByFilter(getConn, apellido, nombre, dni, "", "TODOS", False, "")
        If listent.Count > 0 Then

            ClienteExistente(listent)
        Else
            Cliente.EstadoFila_cliente = "N"
            Cliente.EstadoFila = "N"

        End If

    End Sub

    ''' <summary>
    ''' Lets the user reuse an existing entity. EstadoFila_cliente becomes "U" when the entity
    ''' already has a client row (FillBycliente left entidad_id non-zero) and "N" when it has none,
    ''' which makes SaveCliente insert the client row. EstadoFila is set to "U" because the entity
    ''' itself exists.
    ''' </summary>
    Public Sub ClienteExistente(ByVal listent As List(Of entidad))
        '-- Buscar Existente
        If New ClsEntidades().MostrarMensaje(listent, "") Then
            If listent.Count = 1 Then
                Cliente = New cliente
                Cliente.FillBycliente(listent.Item(0).id, getConn)
                If Cliente.entidad_id <> 0 Then
                    Cliente.EstadoFila_cliente = "U"
                Else
                    Cliente.EstadoFila_cliente = "N"
                End If
                cargarEntidadEnCliente(listent.Item(0))

            Else
                Dim f As New DlgEntidad(listent, False)
                f.MdiParent = Nothing
                If f.ShowDialog() = DialogResult.OK Then
                    Cliente = New cliente
                    Cliente.FillBycliente(f.Tag.id, getConn)
                    If Cliente.entidad_id <> 0 Then
                        Cliente.EstadoFila_cliente = "U"
                    Else
                        Cliente.EstadoFila_cliente = "N"
                    End If
                    cargarEntidadEnCliente(f.Tag)
                End If
            End If
            Cliente.EstadoFila = "U"
        Else
            ' When MostrarMensaje returns False, both marks are set to "N", as for a brand-new
            ' client.
            Cliente.EstadoFila_cliente = "N"
            Cliente.EstadoFila = "N"
        End If
    End Sub
    ''' <summary>
    ''' Copies the shared entity fields into the current client, including its mail and telephone
    ''' lists and its locality. The entity id becomes the client's entidad_id, which links all later
    ''' child rows to it.
    ''' </summary>
    Public Sub cargarEntidadEnCliente(ent As entidad)
        With Cliente()
            .entidad_id = ent.id
            .cuil = ent.cuil
            .apellido = ent.apellido
            .nombre = ent.nombre
            .estado_civil = ent.estado_civil
            .sexo = ent.sexo
            .domicilio = ent.domicilio
            .fecha_nacimiento = ent.fecha_nacimiento
            .tipo_documento = ent.tipo_documento
            .nro_documento = ent.nro_documento
            .mail = ent.mail
            .lstMail = ent.lstMail
            .observacion = ent.observacion
            .iva = ent.iva
            .foto = ent.foto
            .localidad_id = ent.localidad_id
            .baja = ent.baja
            .lst_Telefono = ent.lst_Telefono
            .Localidad = ent.Localidad
        End With
    End Sub
    ''' <summary>
    ''' Turns the checked nodes of the tree into pending changes. Unsaved "N" rows are dropped and
    ''' every stored row is first marked "D"; CargarCategoriasNodos then re-marks checked ones as
    ''' "U" and adds "N" rows for new checks. Example: with stored categories 3 and 5 and a tree
    ''' that checks 5 and 8, 3 stays "D", 5 becomes "U" and 8 is added as "N".
    ''' </summary>
    Public Sub CargarCategoriasCliente(trv As TreeView)
        Cliente.lst_ClienteClienteCat.RemoveAll(Function(x) x.EstadoFila = "N")
        For Each cc As cliente_cliente_cat In Cliente.lst_ClienteClienteCat
            cc.EstadoFila = "D"
        Next
        CargarCategoriasNodos(trv.Nodes)
    End Sub
    ''' <summary>
    ''' Recurses through every level, so a checked child is picked up even when its parent is
    ''' unchecked. Node tags hold the cliente_categoria, and its id is read through late binding.
    ''' </summary>
    Private Sub CargarCategoriasNodos(nodos As TreeNodeCollection)
        For Each nodo As TreeNode In CType(nodos, IEnumerable)
            If nodo.Checked Then
                Dim idcat As Integer = nodo.Tag.id
                Dim existente As cliente_cliente_cat = Cliente.lst_ClienteClienteCat.Find(Function(x) x.cliente_categoria_id = idcat)
                If IsNothing(existente) Then
                    ClienteClienteCat = New cliente_cliente_cat
                    ClienteClienteCat.EstadoFila = "N"
                    ClienteClienteCat.entidad_id = Cliente.entidad_id
                    ClienteClienteCat.cliente_categoria_id = idcat
                    Cliente.lst_ClienteClienteCat.Add(ClienteClienteCat)
                ElseIf existente.EstadoFila = "D" Then
                    existente.EstadoFila = "U"
                End If
            End If
            CargarCategoriasNodos(nodo.Nodes)
        Next
    End Sub
    ''' <summary>
    ''' Applies a single check-box change immediately. A check adds an "N" link or marks an existing
    ''' one "U". An uncheck drops an unsaved "N" link entirely, since it has no row, and marks a
    ''' stored one "D".
    ''' </summary>
    Public Sub ControlarCheckCategoria(ByRef Nodo As TreeNode)
        Dim iarbol As Integer = Nodo.Tag.id
        Dim cccat As cliente_cliente_cat = Cliente.lst_ClienteClienteCat.Find(Function(x) x.cliente_categoria_id = iarbol)
        If Nodo.Checked Then
            If IsNothing(cccat) Then
                cccat = New cliente_cliente_cat
                cccat.entidad_id = Cliente.entidad_id
                cccat.cliente_categoria_id = Nodo.Tag.id
                cccat.EstadoFila = "N"
                Cliente.lst_ClienteClienteCat.Add(cccat)
            Else
                cccat.EstadoFila = "U"
            End If
        ElseIf IsNothing(cccat) Then
            ' A child unchecked along with its parent may have no row to mark.
        ElseIf cccat.EstadoFila = "N" Then
            Cliente.lst_ClienteClienteCat.Remove(cccat)
        Else
            cccat.EstadoFila = "D"
        End If

    End Sub

    ''' <summary>
    ''' Same rules as ControlarCheckCategoria, applied to the client's hobbies and matched on
    ''' hobbie_id.
    ''' </summary>
    Public Sub ControlarCheckHobbie(ByRef Nodo As TreeNode)
        Dim iarbol As Integer = Nodo.Tag.id
        Dim cchobbie As cliente_hobbie = Cliente.lst_ClienteHobbie.Find(Function(x) x.hobbie_id = iarbol)
        If Nodo.Checked Then
            If IsNothing(cchobbie) Then
                cchobbie = New cliente_hobbie
                cchobbie.entidad_id = Cliente.entidad_id
                cchobbie.hobbie_id = Nodo.Tag.id
                cchobbie.EstadoFila = "N"
                Cliente.lst_ClienteHobbie.Add(cchobbie)
            Else
                cchobbie.EstadoFila = "U"
            End If
        ElseIf cchobbie.EstadoFila = "N" Then
            Cliente.lst_ClienteHobbie.Remove(cchobbie)
        Else
            cchobbie.EstadoFila = "D"
        End If

    End Sub
    ''' <summary>
    ''' Builds the category tree from the cached categories, with root nodes being those whose
    ''' padre_id is 0. A node is checked when the client has a link to that category in any state,
    ''' including "D".
    ''' </summary>
    Public Sub ArmarArbolClienteCategorias(TrV As TreeView)
        For Each catcli As cliente_categoria In ClsEnumerados.Instancia.lstClienteCategoria.Where(Function(c) c.padre_id = 0).ToList
            Dim nCategoriaCliente = New TreeNode
            Dim idcategoriacliente As Integer = catcli.id
            nCategoriaCliente.Tag = catcli
            nCategoriaCliente.Text = catcli.categoria
            nCategoriaCliente.ToolTipText = catcli.descripcion
            nCategoriaCliente.Checked = Cliente.lst_ClienteClienteCat.Find(Function(c) c.cliente_categoria_id = idcategoriacliente) IsNot Nothing
            TrV.Nodes.Add(nCategoriaCliente)
            Call crearClienteCategorias(nCategoriaCliente)
        Next
    End Sub
    ''' <summary>
    ''' Hobbies form a flat list with one node each; the tooltip joins the name and
    ''' fecha_celebracion.
    ''' </summary>
    Public Sub ArmarArbolClienteHobbie(TrV As TreeView)
        For Each cat As hobbie In ClsEnumerados.Instancia.Hobbies
            Dim idcategoria As Integer = cat.id
            Dim nCategoria = New TreeNode
            nCategoria.Tag = cat
            nCategoria.Text = cat.nombre
            nCategoria.ToolTipText = cat.nombre & " " & cat.fecha_celebracion
            nCategoria.Checked = If(Cliente.lst_ClienteHobbie.Find(Function(c) c.hobbie_id = idcategoria) IsNot Nothing, True, False)
            TrV.Nodes.Add(nCategoria)
        Next
    End Sub
    ''' <summary>
    ''' Adds the children of nodoPadre recursively. A checked child is expanded together with its
    ''' parent, so the selection is visible when the tree opens.
    ''' </summary>
    Private Sub crearClienteCategorias(nodoPadre As TreeNode)
        For Each cat As cliente_categoria In ClsEnumerados.Instancia.lstClienteCategoria.Where(Function(c) nodoPadre.Tag.id = c.padre_id).ToList
            Dim nCategoria = New TreeNode
            Dim idcategoria As Integer = cat.id
            nCategoria.Tag = cat
            nCategoria.Text = cat.categoria
            nCategoria.ToolTipText = cat.descripcion
            nodoPadre.Nodes.Add(nCategoria)
            If Not (Cliente.lst_ClienteClienteCat.Find(Function(c) c.cliente_categoria_id = idcategoria) Is Nothing) Then
                nCategoria.Checked = True
                nCategoria.Expand()
                nCategoria.Parent.Expand()
            End If

            crearClienteCategorias(nCategoria)

        Next
    End Sub

    ''' <summary>
    ''' Returns the categories that can serve as parent choices. With no category, or a root one,
    ''' these are the roots; otherwise they are the category's parent plus every category that
    ''' shares that parent. Example: for a category with padre_id 7, the result is category 7 and
    ''' all of its children, the given category included.
    ''' </summary>
    Public Function CargarListaPadresCliente(Optional objcat As cliente_categoria = Nothing) As List(Of cliente_categoria)
        If IsNothing(objcat) OrElse objcat.padre_id = 0 Then
            Return ClsEnumerados.Instancia.lstClienteCategoria.Where(Function(objeto) objeto.padre_id = 0).Select(Function(objeto) objeto).ToList
        Else
            Return ClsEnumerados.Instancia.lstClienteCategoria.Where(Function(objeto) objeto.id = objcat.padre_id Or objeto.padre_id = objcat.padre_id).Select(Function(objeto) objeto).ToList
        End If
    End Function
    ''' <summary>
    ''' Returns True when no cached category has obcat as its parent, that is, when obcat has no
    ''' children.
    ''' </summary>
    Public Function VerificarCategoriasCliente(obcat As cliente_categoria) As Boolean
        If (ClsEnumerados.Instancia.lstClienteCategoria.Where(Function(o) obcat.id = o.padre_id).ToList.Count > 0) Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Writes ClienteCategoria according to its mark and commits gettrn, so a transaction must
    ''' already be open, and any earlier writes in it are committed too. A new category is added to
    ''' the shared cache with the id returned by Insert; a deleted one is removed from the cache
    ''' only after the commit succeeds.
    ''' </summary>
    Public Sub ModificarCategoriaCliente()
        With ClienteCategoria
            If (.EstadoFila = "N") Then
                .id = .Insert(getConn, gettrn)
                ClsEnumerados.Instancia.lstClienteCategoria.Add(ClienteCategoria)
            ElseIf (.EstadoFila = "U") Then
                .Update(getConn, gettrn)
            ElseIf (.EstadoFila = "D") Then
                .Delete(getConn, gettrn)
            End If
        End With

        gettrn.Commit()
        If (ClienteCategoria.EstadoFila = "D") Then
            ClsEnumerados.Instancia.lstClienteCategoria.Remove(ClienteCategoria)
        End If
    End Sub
    ''' <summary>
    ''' Reloads the client's category links from the database by Cliente.id, discarding any pending
    ''' "N" or "D" marks held in memory.
    ''' </summary>
    Public Function ActualizarLista() As List(Of cliente_cliente_cat)
        Cliente.lst_ClienteClienteCat.Clear()
        Cliente.lst_ClienteClienteCat = cliente_cliente_cat.FillListByCliente(Cliente.id, getConn)
        Return Cliente.lst_ClienteClienteCat
    End Function
    ''' <summary>
    ''' Builds the plain category tree without check marks, for editing the categories themselves.
    ''' </summary>
    Public Sub ArmarArbolCategorias(TrV As TreeView)
        For Each cat As cliente_categoria In lstClienteCategoria.Where(Function(objeto) objeto.padre_id = 0).Select(Function(objeto) objeto).ToList
            Dim nCategoria = New TreeNode
            nCategoria.Tag = cat
            nCategoria.Text = cat.categoria
            nCategoria.ToolTipText = cat.descripcion
            TrV.Nodes.Add(nCategoria)
            Call crearHijos(nCategoria)
        Next
    End Sub
    Private Sub crearHijos(nodoPadre As TreeNode)
        Dim renglon = New TreeNode
        ' The padre_id > 0 condition keeps root categories from being listed as children of a
        ' category whose id is 0.
        For Each hijo As cliente_categoria In lstClienteCategoria.Where(Function(objeto) objeto.padre_id = DirectCast(nodoPadre.Tag, cliente_categoria).id And objeto.padre_id > 0).Select(Function(objeto) objeto).ToList
            renglon = nodoPadre.Nodes.Add(hijo.categoria)
            renglon.Tag = hijo
            renglon.ToolTipText = hijo.descripcion
            Call crearHijos(renglon)
        Next
    End Sub
    ''' <summary>
    ''' Same leaf check as VerificarCategoriasCliente, because lstClienteCategoria returns the same
    ''' shared list.
    ''' </summary>
    Public Function VerificarCategorias(obcat As cliente_categoria) As Boolean
        If (lstClienteCategoria.Where(Function(o) obcat.id = o.padre_id).ToList.Count > 0) Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Copies the edited values onto ClienteCategoria before writing it, then follows the same
    ''' commit and cache rules as ModificarCategoriaCliente.
    ''' </summary>
    Public Sub ModificarCategoria(categoria As String, descripcion As String, padre As Integer)

        With ClienteCategoria
            .categoria = categoria
            .descripcion = descripcion
            .padre_id = padre

            If (.EstadoFila = "N") Then
                .id = .Insert(getConn, gettrn)
                lstClienteCategoria.Add(ClienteCategoria)
            ElseIf (.EstadoFila = "U") Then
                .Update(getConn, gettrn)
            ElseIf (.EstadoFila = "D") Then
                .Delete(getConn, gettrn)
            End If
        End With

        gettrn.Commit()

        If (ClienteCategoria.EstadoFila = "D") Then
            lstClienteCategoria.Remove(ClienteCategoria)
        End If
    End Sub
    ''' <summary>
    ''' Flattens the subtree under Id depth first, with each category followed by its descendants.
    ''' DescripcionModif receives the path: for example, with Id 0 and Separador "", a root "A" with
    ''' a child "B" gives "A" and then "A -&gt; B". The labels are written onto the shared cached
    ''' objects.
    ''' </summary>
    Public Function getArbolClienteCat(Id As Integer, Separador As String) As List(Of cliente_categoria)
        Dim lstCliente_Cat As New List(Of cliente_categoria)
        For Each obj As cliente_categoria In lstClienteCategoria.Where(Function(x) x.padre_id = Id).Select(Function(x) x).ToList
            obj.DescripcionModif = Separador & obj.categoria
            lstCliente_Cat.Add(obj)
            lstCliente_Cat.AddRange(getArbolClienteCat(obj.id, obj.DescripcionModif & " -> "))
        Next

        Return lstCliente_Cat
    End Function
    Public Sub CargarClientesSucursalDeZonas()
        If lstZona.Count > 0 Then
            Dim StrCategorias As String = ""
            For Each zona As zona In lstZona
                StrCategorias += zona.id & ","
            Next
            ' The trailing comma is cut, so zones 3 and 7 yield "3,7". An empty zone list skips
            ' the load and leaves lstClienteSucursal as it was.
            StrCategorias = StrCategorias.Remove(StrCategorias.Length - 1, 1)
            lstClienteSucursal = cliente_sucursal.FillListByListaDeIdsZona(StrCategorias)
        End If
    End Sub
    ''' <summary>
    ''' Fills sfgUser from the user linked to the current client id; PersistirSfGuard later writes
    ''' back to this same object.
    ''' </summary>
    Public Sub CargarUsuarioCliente()
        sfgUser.FillByCliente(Cliente.id, getConn)
    End Sub
    ''' <summary>
    ''' Builds the warning for a number that is already registered: the area code and number joined
    ''' by a hyphen, followed by one line with the document and name of each other client that has
    ''' it.
    ''' </summary>
    Public Function MensajeTelRepetidos(TelRepetido As telefono) As String
        Dim listadoTels As List(Of telefono.TelefonosRepetidos) = TelRepetido.BuscarDatosTelRepetidos
        Dim Numero As String = TelRepetido.cod_area & "-" & TelRepetido.numero
        Dim Mensaje As String = "El telefono ya " & Numero & " se encuentra Registrado en otro/s Cliente/s:" & vbNewLine
        For Each obj As telefono.TelefonosRepetidos In listadoTels
            Mensaje += "D.N.I.: " & obj.dni & " (" & obj.ayn & ")" & vbNewLine
        Next
        Return Mensaje
    End Function

#End Region

End Class
