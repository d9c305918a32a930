' Holds the notification being edited on one shared, lazily created instance, together with task,
' expense and notification lists and two counts read from system parameters. CargarNotificaciones
' loads notifications by active state. The ArmarArbol methods fill TreeViews with users or roles,
' tagging each node with its entity. PersistirNotificacion writes the current notification and
' rebuilds its receptor rows from the checked nodes of those two trees, passing getConn and gettrn
' to every insert, update and delete. Shared helpers render messages as scrolling HTML and open a
' form as an MDI child unless one of its type is already open.
Imports modEntities
Public Class ClsNotificaciones : Inherits ClsMain

#Region "Singleton"
    Private Shared _Instancia As ClsNotificaciones
    ''' <summary>
    ''' Created on first read. Assigning Nothing makes the next read build a fresh instance, which
    ''' drops every cached value below.
    ''' </summary>
    Public Shared Property Instancia As ClsNotificaciones
        Get
            If _Instancia Is Nothing Then
                _Instancia = New ClsNotificaciones
            End If
            Return _Instancia
        End Get
        Set(value As ClsNotificaciones)
            _Instancia = value
        End Set
    End Property
    Private _tope As Integer
    Private Property tope As Integer
        Get
            ' Zero means "not loaded yet", so a stored parameter value of 0 is read again on every
            ' access.
            If _tope = 0 Then
                _tope = CInt(parametro.GetValor("Cantidad de Notificaciones"))
            End If
            Return _tope
        End Get
        Set(value As Integer)
            _tope = value
        End Set
    End Property
    Private _diasNotificaciones As Integer
    Public Property diasNotificaciones As Integer
        Get
            ' Same lazy load as tope, keyed on zero.
            If _diasNotificaciones = 0 Then
                _diasNotificaciones = CInt(parametro.GetValor("Dias de Notificaciones"))
            End If
            Return _diasNotificaciones
        End Get
        Set(value As Integer)
            _diasNotificaciones = value
        End Set
    End Property
#End Region

#Region "Propiedades"
    Private _tarea As tarea
    ''' <summary>
    ''' This getter and the list and entity getters below never return Nothing; they create an empty
    ''' object on demand.
    ''' </summary>
    Public Property tarea As tarea
        Get
            If _tarea Is Nothing Then
                _tarea = New tarea
            End If
            Return _tarea
        End Get
        Set(value As tarea)
            _tarea = value
        End Set
    End Property
    Private _gasto As gasto
    Public Property gasto As gasto
        Get
            If _gasto Is Nothing Then
                _gasto = New gasto
            End If
            Return _gasto
        End Get
        Set(value As gasto)
            _gasto = value
        End Set
    End Property
    Private _lst_Tarea As List(Of tarea)
    Public Property lst_Tarea As List(Of tarea)
        Get
            If _lst_Tarea Is Nothing Then
                _lst_Tarea = New List(Of tarea)
            End If
            Return _lst_Tarea
        End Get
        Set(value As List(Of tarea))
            _lst_Tarea = value
        End Set
    End Property
    Private _lst_Tarea_Anterior As List(Of tarea) = New List(Of tarea)
    Private _lst_Gasto As List(Of gasto)
    Public Property lst_Gasto As List(Of gasto)
        Get
            If _lst_Gasto Is Nothing Then
                _lst_Gasto = New List(Of gasto)
            End If
            Return _lst_Gasto
        End Get
        Set(value As List(Of gasto))
            _lst_Gasto = value
        End Set
    End Property
    Private _lst_Gasto_Anterior As List(Of gasto) = New List(Of gasto)
    Private _lstNotificaciones As List(Of notificacion)
    Public Property lstNotificaciones As List(Of notificacion)
        Get
            If _lstNotificaciones Is Nothing Then
                _lstNotificaciones = New List(Of notificacion)
            End If
            Return _lstNotificaciones
        End Get
        Set(value As List(Of notificacion))
            _lstNotificaciones = value
        End Set
    End Property
    Private _Notificacion As notificacion
    Public Property Notificacion As notificacion
        Get
            If _Notificacion Is Nothing Then
                _Notificacion = New notificacion
            End If
            Return _Notificacion
        End Get
        Set(value As notificacion)
            _Notificacion = value
        End Set
    End Property
#End Region

#Region "Metodos"
    Public Function CargarNotificaciones(activas As Boolean) As List(Of notificacion)
        ' Replaces the cached list, so the caller and lstNotificaciones share the same list
        ' instance.
        lstNotificaciones = modEntities.notificacion.FillListByEstado(activas)
        Return lstNotificaciones
    End Function

    Public Sub ArmarArbolUsuarios(TrV As TreeView, asignados As Boolean)
        TrV.Nodes.Clear()
        Dim n As TreeNode

        Dim usuarios As List(Of usuario) = New List(Of usuario)
        If asignados Then
            ' Receptors with usuario_id above zero are per-user rows; role rows are picked out by
            ' rol_id in ArmarArbolRoles. Users are sorted by ApeyNom.
            usuarios = Notificacion.lstNotificacionReceptor.Where(Function(r) r.usuario_id > 0).OrderBy(Function(r) r.Usuario.ApeyNom).Select(Function(r) r.Usuario).ToList
        Else
            ' The candidate list comes from the branch's users with superusers left out.
            usuarios = ClsEnumerados.Instancia.lst_UsuariosSucursal.Where(Function(u) Not u.superusuario).OrderBy(Function(u) u.ApeyNom).ToList
        End If

        For Each usuario In usuarios
            n = New TreeNode
            ' PersistirNotificacion casts Tag back to usuario, so nodes in this tree must carry a
            ' usuario.
            n.Tag = usuario
            n.Text = usuario.ApeyNom
            TrV.Nodes.Add(n)
        Next
    End Sub
    Public Sub ArmarArbolRoles(TrV As TreeView, asignados As Boolean)
        TrV.Nodes.Clear()
        Dim n As TreeNode

        Dim roles As List(Of rol) = New List(Of rol)
        If asignados Then
            ' Keeps only receptors that target a role, sorted by role name.
            roles = Notificacion.lstNotificacionReceptor.Where(Function(r) r.rol_id > 0).OrderBy(Function(r) r.Rol.nombre).Select(Function(r) r.Rol).ToList
        Else
            roles = ClsEnumerados.Instancia.Roles.OrderBy(Function(r) r.nombre).ToList
        End If

        For Each rol In roles
            n = New TreeNode
            n.Tag = rol
            n.Text = rol.nombre
            TrV.Nodes.Add(n)
        Next
    End Sub

    Public Sub PersistirNotificacion(trvUsuarios As TreeView, trvRoles As TreeView)
        Try
            ' "N" inserts the notification row. "U" updates it, then deletes every stored receptor
            ' and clears the list, so the checked nodes fully replace the previous recipients. Any
            ' other EstadoFila skips both branches.
            If Notificacion.EstadoFila = "N" Then
                Notificacion.Insert(getConn, gettrn)
            ElseIf Notificacion.EstadoFila = "U" Then
                Notificacion.Update(getConn, gettrn)

                For Each notificacionReceptor In Notificacion.lstNotificacionReceptor
                    notificacionReceptor.Delete(getConn, gettrn)
                Next
                Notificacion.lstNotificacionReceptor.Clear()
            End If

            'TRVUsuarios------------------------
            For Each n As TreeNode In (From t As TreeNode In trvUsuarios.Nodes Where t.Checked = True).ToList
                ' Each checked user node becomes one receptor carrying only usuario_id. For
                ' example, two checked users and one checked role give three receptor rows.
                Dim nueNotyRecep As notificacion_receptor = New notificacion_receptor
                nueNotyRecep.usuario_id = CType(n.Tag, usuario).id
                ' Notificacion.id is read after Insert or Update, so for a new notification the id
                ' must already be set by then.
                nueNotyRecep.notificacion_id = Notificacion.id
                Notificacion.lstNotificacionReceptor.Add(nueNotyRecep)
            Next

            'TRVRoles-------------------------
            For Each nodo As TreeNode In (From t As TreeNode In trvRoles.Nodes Where t.Checked = True).ToList
                Dim nueNotyRecep As notificacion_receptor = New notificacion_receptor
                nueNotyRecep.rol_id = CType(nodo.Tag, rol).id
                nueNotyRecep.notificacion_id = Notificacion.id
                Notificacion.lstNotificacionReceptor.Add(nueNotyRecep)
            Next

            ' Inserts every entry in the list. After an update, this is only the rows just built
            ' from the trees.
            For Each notificacionReceptor In Notificacion.lstNotificacionReceptor
                notificacionReceptor.Insert(getConn, gettrn)
            Next
        Catch ex As Exception
            ' Only the message is kept; the original exception type and stack trace are dropped.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Shared Function MostrarNotificaciones(Optional ByVal Notif As notificacion = Nothing) As String
        Dim Notificaciones As List(Of notificacion) = New List(Of notificacion)
        ' A passed notification is shown alone. Otherwise, the list comes from
        ' FillListByCondicionReceptor.
        If Notif IsNot Nothing Then
            Notificaciones.Add(Notif)
        Else
            Notificaciones = modEntities.notificacion.FillListByCondicionReceptor
        End If

        Dim msg As String = ""
        ' With no notifications, the result is an empty string.
        If Notificaciones.Count > 0 Then
            ' The marquee scrolls upward at speed 2, stops while the mouse is over it, and resumes
            ' on mouse out.
            msg = "<marquee onMouseover=""this.scrollAmount=0"" onMouseout=""this.scrollAmount=2"" bgcolor=""#FFFFFF"" scrollamount=""2"" direction=""up"" loop=""true"" width=""100%"" height=""100%"">"
            For Each noti As notificacion In Notificaciones
                msg += "<div align=""center"">"
                ' The message text is added to the HTML as it is, without encoding.
                msg += noti.mensaje
                msg += "<ul><br>"
                msg += "</div>"
            Next
            msg += "</marquee>"
        End If

        Return msg
    End Function

    Public Shared Function MostrarFormularioNoticias(ByVal FormHijo As Form, ByVal FormMdi As Form) As Form
        Try
            Dim Childform As Form = Nothing

            For Each Childform In FormMdi.MdiChildren
                ' IsInstanceOfType also matches children of a derived type. On a match, the open
                ' child is focused, the new form is disposed, and Nothing tells the caller that no
                ' new form was shown.
                If FormHijo.GetType.IsInstanceOfType(Childform) Then
                    Childform.Select()
                    FormHijo.Dispose()
                    Return Nothing
                End If
            Next
            FormHijo.MdiParent = FormMdi
            FormHijo.Show()
            Return FormHijo
        Catch ex As Exception
            ' Any failure shows a message box and falls through to return Nothing.
            MessageBox.Show("Atencion el sistema se cerrara" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Return Nothing
    End Function
#End Region

End Class
