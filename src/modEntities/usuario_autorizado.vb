Namespace Global.modEntities

    ''' <summary>Una autorización que un usuario con el permiso da a otro para una operación.</summary>
    Public Class usuario_autorizado
        Public Property id As Integer
        Public Property usuario_id As Integer
        Public Property autorizado_id As Integer
        Public Property permiso As String = ""
        Public Property fechahora As DateTime

        ''' <summary>
        ''' True when the user (0: the session's) holds the permission; a permission not yet known is
        ''' recorded with its description, as ClsPermisos does.
        ''' </summary>
        Public Shared Function EstaAutorizado(permiso As String, descripcion As String, usuario_id As Integer) As Boolean
            Dim u = If(usuario_id = 0, ClsVariablesSesion.Instancia.Usuario, ClsDatos.PorId(Of usuario)("usuario", usuario_id))
            Return Global.modPermisos.ClsPermisos.EstaAutorizadoPara(u, permiso, False, "PERMISOS", descripcion)
        End Function

        ''' <summary>Records that the user authorized the session's user for the permission.</summary>
        Public Sub Insert(conn As MySql.Data.MySqlClient.MySqlConnection, trn As MySql.Data.MySqlClient.MySqlTransaction)
            id = ClsDatos.Insertar(Me, "usuario_autorizado", conn, trn)
        End Sub
    End Class

End Namespace
