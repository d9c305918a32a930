Namespace Global.modEntities

    ''' <summary>Un rol de usuario (ADMINISTRACION, VENDEDOR...), con los permisos de rol_permiso.</summary>
    Public Class rol
        Public Property id As Integer
        Public Property nombre As String = ""
    End Class

End Namespace
