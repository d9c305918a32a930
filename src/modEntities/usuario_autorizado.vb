Namespace Global.modEntities

    ''' <summary>Una autorización que un usuario con el permiso da a otro para una operación.</summary>
    Public Class usuario_autorizado
        Public Property id As Integer
        Public Property usuario_id As Integer
        Public Property autorizado_id As Integer
        Public Property permiso As String = ""
        Public Property fechahora As DateTime
    End Class

End Namespace
