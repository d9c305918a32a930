Imports System.Reflection
Imports modEntities

''' <summary>
''' FrmNotificaciones and ClsNotificaciones. The editor (tinyMCE in a WebBrowser) loads nothing
''' under Mono, so what Guardar does after reading it is done here through ClsNotificaciones.
''' </summary>
Public Class NotificacionesTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' Reads the notificacion bound to each grid row and returns its id.
    ''' </summary>
    Private Shared Function Ids(frm As FrmNotificaciones) As List(Of Integer)
        Return frm.dgvNotificaciones.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, notificacion).id).ToList
    End Function

    ''' <summary>
    ''' Only top-level nodes are read; child nodes are not included.
    ''' </summary>
    Private Shared Function Textos(trv As TreeView) As List(Of String)
        Return trv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList
    End Function

    ''' <summary>What the session user would see, as another user.</summary>
    Private Shared Function Como(usuario_id As Integer, leer As Func(Of String)) As String
        ' The current user is kept so the Finally block can put it back even if FillByusuario or
        ' leer throws; later assertions and tests then see the original session again.
        Dim sesion = ClsVariablesSesion.Instancia
        Dim propio = sesion.Usuario
        Try
            sesion.Usuario = New usuario
            sesion.Usuario.FillByusuario(usuario_id, sesion.getConn)
            Return leer()
        Finally
            sesion.Usuario = propio
        End Try
    End Function

    <Fact>
    Public Sub DesdeElMenuListaLasActivasLasTerminadasYGuardaUnaConSusReceptores()
        Using principal As New FrmPrincipal, dlg As New Dialogos()
            principal.Show()
            principal.mnuNotificaciones.PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmNotificaciones).Single
            ' DoEvents lets the form's load work finish before the collected messages and the
            ' grids are checked.
            Application.DoEvents()
            ' No tinyMCE beside the program: the form's own message.
            Assert.Contains(dlg.Mensajes, Function(m) m.Contains("tinyMCE"))
            Assert.Contains(9001, Ids(frm))
            Assert.Contains(9002, Ids(frm))
            Assert.DoesNotContain(9003, Ids(frm))
            ' Each of the three role names must be among the top-level nodes of the roles tree;
            ' their order is not checked.
            Assert.True({"ADMINISTRACION", "COBRANZAS", "VENTAS"}.All(AddressOf Textos(frm.trvRolesEdicion).Contains))
            Assert.Contains("Vera, Bruno", Textos(frm.trvUsuariosEdicion))
            Assert.DoesNotContain("Soporte, Elena", Textos(frm.trvUsuariosEdicion))
            ' Searching the inactive notices replaces the list: 9003 and 9004 appear and 9001 is
            ' gone.
            frm.btnBuscarInactivas.PerformClick()
            Assert.Contains(9003, Ids(frm))
            Assert.Contains(9004, Ids(frm))
            Assert.DoesNotContain(9001, Ids(frm))

            ' Nueva, two users and a role checked, then Guardar's steps past the editor.
            frm.btnNuevaNotif.PerformClick()
            ' Cls is a private instance field, so it is read by reflection, which lets the test
            ' drive the same ClsNotificaciones that Nueva prepared.
            Dim cls = CType(GetType(FrmNotificaciones).GetField("Cls", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), ClsNotificaciones)
            For Each n As TreeNode In frm.trvUsuariosEdicion.Nodes
                ' Every node is assigned, so only the two named users stay checked and any earlier
                ' check is cleared.
                n.Checked = {"Vera, Bruno", "Ibarra, Dario"}.Contains(n.Text)
            Next
            frm.trvRolesEdicion.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "COBRANZAS").Checked = True
            cls.Notificacion.mensaje = "Aviso de prueba 9"
            cls.Notificacion.fecha_inicio = frm.dtpInicio.Value
            ' The transaction is opened before PersistirNotificacion and committed through gettrn,
            ' so the rows exist for the queries after the Using block.
            cls.IniciarTrn()
            cls.PersistirNotificacion(frm.trvUsuariosEdicion, frm.trvRolesEdicion)
            cls.gettrn.Commit()
        End Using
        Dim id = CInt(BD.Escalar("SELECT id FROM notificacion WHERE mensaje = 'Aviso de prueba 9'"))
        Try
            ' The end date was never set, and it is stored as 1900-01-01; the second test uses the
            ' same date for a notice with no end.
            Assert.Equal("1900-01-01", CDate(BD.Escalar("SELECT fecha_fin FROM notificacion WHERE id = @p0", id)).ToString("yyyy-MM-dd"))
            ' There is one row per checked node: a role row has usuario_id 0 and a user row has
            ' rol_id 0, so ordering by usuario_id puts the role row first.
            Assert.Equal("0:9002,9001:0,9003:0", BD.Escalar("SELECT GROUP_CONCAT(usuario_id, ':', rol_id ORDER BY usuario_id, rol_id) FROM notificacion_receptor WHERE notificacion_id = @p0", id))
            ' A checked user, and a user of the checked role, see it; the others do not.
            Assert.Contains("Aviso de prueba 9", Como(9001, Function() ClsNotificaciones.MostrarNotificaciones()))
            Assert.Contains("Aviso de prueba 9", Como(9002, Function() ClsNotificaciones.MostrarNotificaciones()))
            ' The notice reaches neither the original session user nor any role of that user.
            Assert.DoesNotContain("Aviso de prueba 9", ClsNotificaciones.MostrarNotificaciones())
        Finally
            ' Cleanup runs in Finally, so a failed assertion still removes the notice; both
            ' statements share the @p0 parameter.
            BD.Escalar("DELETE FROM notificacion_receptor WHERE notificacion_id = @p0; DELETE FROM notificacion WHERE id = @p0", id)
        End Try
    End Sub

    <Fact>
    Public Sub VigentesHastaSuFinYCadaUnoVeLasEmpezadasDirigidasASuUsuarioOASusRoles()
        ' Dates are relative to FechaHoy, so the three notices end today, ended yesterday and
        ' start tomorrow whatever day the test runs.
        Dim hoy = ClsMain.FechaHoy
        Dim nuevas As New List(Of notificacion)
        Dim conn = ClsVariablesSesion.Instancia.getConn
        For Each f In {New With {.m = "Vence hoy 9", .ini = hoy.AddDays(-3), .fin = hoy}, New With {.m = "Vencio ayer 9", .ini = hoy.AddDays(-3), .fin = hoy.AddDays(-1)},
                       New With {.m = "Empieza manana 9", .ini = hoy.AddDays(1), .fin = #1/1/1900#}}
            Dim n As New notificacion With {.mensaje = f.m, .fecha_inicio = f.ini, .fecha_fin = f.fin}
            ' n.id is read right after Insert to build the receptor row.
            n.Insert(conn, Nothing)
            ' Each new notice is addressed only to role 9002, with no user.
            Dim r As New notificacion_receptor With {.notificacion_id = n.id, .rol_id = 9002}
            r.Insert(conn, Nothing)
            nuevas.Add(n)
        Next
        Try
            ' The expected lists show that an end date of today still counts as active, and that a
            ' notice starting tomorrow is listed as active before it starts.
            Dim activas = notificacion.FillListByEstado(True).Select(Function(n) n.mensaje).ToList
            Dim terminadas = notificacion.FillListByEstado(False).Select(Function(n) n.mensaje).ToList
            Assert.Contains("Vence hoy 9", activas)
            Assert.Contains("Empieza manana 9", activas)
            Assert.Contains("Vencio ayer 9", terminadas)
            Assert.DoesNotContain("Vencio ayer 9", activas)
            ' The session user: the running notice to its role, not the one to other users nor its ended one.
            Dim propias = notificacion.FillListByCondicionReceptor.Select(Function(n) n.id).ToList
            Assert.Contains(9001, propias)
            Assert.DoesNotContain(9002, propias)
            Assert.DoesNotContain(9003, propias)
            ' Role COBRANZAS: the one running to the end of today; not yet the one of tomorrow.
            Dim cobranzas = Como(9003, Function() String.Join("|", notificacion.FillListByCondicionReceptor.Select(Function(n) n.mensaje)))
            Assert.Equal("Vence hoy 9", cobranzas)
            ' An empty string means user 9004 is shown no notice at all.
            Assert.Equal("", Como(9004, Function() ClsNotificaciones.MostrarNotificaciones()))

            ' Modifying a notice replaces its recipients with the checked nodes.
            Dim cls As New ClsNotificaciones With {.Notificacion = nuevas(0)}
            ' nuevas(0) is "Vence hoy 9"; EstadoFila "U" sends PersistirNotificacion down the
            ' modify path instead of creating a notice.
            cls.Notificacion.EstadoFila = "U"
            Using usuarios As New TreeView, roles As New TreeView
                ' The trees are built with False before a node is checked; the rebuild with True
                ' below leaves only the notice's one receiving user.
                cls.ArmarArbolUsuarios(usuarios, False)
                cls.ArmarArbolRoles(roles, False)
                usuarios.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Paz, Carla").Checked = True
                cls.IniciarTrn()
                cls.PersistirNotificacion(usuarios, roles)
                cls.gettrn.Commit()
                cls.ArmarArbolUsuarios(usuarios, True)
                Assert.Equal({"Paz, Carla"}, Textos(usuarios))
            End Using
            ' The earlier role row is gone, and the single remaining row has user 9002 with rol_id
            ' 0.
            Assert.Equal("9002:0", BD.Escalar("SELECT GROUP_CONCAT(usuario_id, ':', rol_id) FROM notificacion_receptor WHERE notificacion_id = @p0", nuevas(0).id))
            ' With its role row replaced, user 9003 no longer receives "Vence hoy 9", so the
            ' joined text is empty.
            Assert.Equal("", Como(9003, Function() String.Join("|", notificacion.FillListByCondicionReceptor.Select(Function(n) n.mensaje))))
        Finally
            ' Every inserted notice is removed in Finally along with its receptors, whatever the
            ' assertions did.
            For Each n In nuevas
                BD.Escalar("DELETE FROM notificacion_receptor WHERE notificacion_id = @p0; DELETE FROM notificacion WHERE id = @p0", n.id)
            Next
        End Try
    End Sub

End Class
