Namespace Global.modEntities

    ''' <summary>Un rol que tiene un usuario.</summary>
    Public Class usuario_rol
        Public Property id As Integer
        Public Property usuario_id As Integer
        Public Property rol_id As Integer

        Private _Rol As rol
        Public Property Rol As rol
            Get
                ' Loaded by rol_id on the first read and cached. A later change to rol_id is not
                ' seen unless Rol is first set to Nothing.
                If _Rol Is Nothing Then
                    _Rol = New rol
                    ClsDatos.Llenar(_Rol, "SELECT * FROM rol WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, rol_id)
                End If
                Return _Rol
            End Get
            Set(value As rol)
                _Rol = value
            End Set
        End Property
    End Class

End Namespace
