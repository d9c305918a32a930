Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un receptor de un aviso: un usuario (usuario_id) o un rol (rol_id); el otro queda en 0.</summary>
    Public Class notificacion_receptor
        Public Property id As Integer
        Public Property notificacion_id As Integer
        Public Property usuario_id As Integer
        Public Property rol_id As Integer

        Private _Usuario As usuario
        Public ReadOnly Property Usuario As usuario
            Get
                ' A usuario is built and filled by usuario_id once, then kept for later reads.
                If _Usuario Is Nothing Then
                    _Usuario = New usuario
                    _Usuario.FillByusuario(usuario_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Usuario
            End Get
        End Property

        Private _Rol As rol
        Public ReadOnly Property Rol As rol
            Get
                If _Rol Is Nothing Then
                    ' When no rol row matches, an empty new rol is used instead, so this property
                    ' does not return Nothing.
                    _Rol = If(ClsDatos.Lista(Of rol)("SELECT * FROM rol WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, rol_id).FirstOrDefault, New rol)
                End If
                Return _Rol
            End Get
        End Property

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            ' Stores the id of the inserted row on the instance.
            id = ClsDatos.Insertar(Me, "notificacion_receptor", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Deletes by id with no check, even when id is 0.
            ClsDatos.Comando("DELETE FROM notificacion_receptor WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
