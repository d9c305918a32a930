Namespace Global.modEntities

    ''' <summary>Un rol de usuarios: agrupa permisos (rol_permiso) y recibe avisos.</summary>
    Public Class rol
        Public Property id As Integer
        Public Property nombre As String = ""
    End Class

End Namespace
