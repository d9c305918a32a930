Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un aviso interno: su mensaje (HTML), desde cuando se muestra y hasta cuando (1/1/1900 =
    ''' sin fin), y sus receptores (usuarios y roles).
    ''' </summary>
    Public Class notificacion
        Public Property id As Integer
        Public Property mensaje As String = ""
        Public Property fecha_inicio As Date
        Public Property fecha_fin As Date = #1/1/1900#
        ''' <summary>"N" nueva, "U" modificada.</summary>
        Public Property EstadoFila As String = ""

        ''' <summary>El fin para la grilla; vacio si no tiene.</summary>
        Public ReadOnly Property v_FechaFin As String
            Get
                Return If(fecha_fin = #1/1/1900#, "", fecha_fin.ToShortDateString)
            End Get
        End Property

        Private _lstNotificacionReceptor As List(Of notificacion_receptor)
        Public Property lstNotificacionReceptor As List(Of notificacion_receptor)
            Get
                If _lstNotificacionReceptor Is Nothing Then
                    _lstNotificacionReceptor = ClsDatos.Lista(Of notificacion_receptor)("SELECT * FROM notificacion_receptor WHERE notificacion_id = @p0 ORDER BY id",
                                                                                        ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lstNotificacionReceptor
            End Get
            Set(value As List(Of notificacion_receptor))
                _lstNotificacionReceptor = value
            End Set
        End Property

        ' Vigente: empezada o por empezar y sin terminar (sin fin, o con fin desde hoy).
        Private Const SinTerminar As String = "(n.fecha_fin = '1900-01-01' OR n.fecha_fin >= CURDATE())"

        ''' <summary>Las vigentes (activas) o las ya terminadas, las mas nuevas primero.</summary>
        Public Shared Function FillListByEstado(activas As Boolean) As List(Of notificacion)
            Return ClsDatos.Lista(Of notificacion)("SELECT n.* FROM notificacion n WHERE " & SinTerminar & " = @p0 ORDER BY n.fecha_inicio DESC, n.id DESC",
                                                   ClsVariablesSesion.Instancia.getConn, activas)
        End Function

        ''' <summary>
        ''' Las que el usuario de la sesion debe ver hoy: empezadas y sin terminar, dirigidas a el
        ''' o a alguno de sus roles.
        ''' </summary>
        Public Shared ReadOnly Property FillListByCondicionReceptor As List(Of notificacion)
            Get
                Return ClsDatos.Lista(Of notificacion)("SELECT n.* FROM notificacion n WHERE n.fecha_inicio <= CURDATE() AND " & SinTerminar &
                                                       " AND EXISTS (SELECT 1 FROM notificacion_receptor r WHERE r.notificacion_id = n.id AND (r.usuario_id = @p0" &
                                                       " OR r.rol_id IN (SELECT ur.rol_id FROM usuario_rol ur WHERE ur.usuario_id = @p0))) ORDER BY n.fecha_inicio DESC, n.id DESC",
                                                       ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.Usuario.id)
            End Get
        End Property

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "notificacion", conn, trn)
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "notificacion", conn, trn)
        End Sub
    End Class

End Namespace
