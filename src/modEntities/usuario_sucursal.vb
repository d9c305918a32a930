Namespace Global.modEntities

    ''' <summary>Un usuario que trabaja en una sucursal.</summary>
    Public Class usuario_sucursal
        Public Property id As Integer
        Public Property usuario_id As Integer
        Public Property sucursal_id As Integer

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                ' Loaded by usuario_id through FillByusuario on the first read and cached. Assign
                ' Nothing to reload it after usuario_id changes.
                If _Usuario Is Nothing Then
                    _Usuario = New usuario
                    _Usuario.FillByusuario(usuario_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
            End Set
        End Property

        ''' <summary>
        ''' Reading this triggers the Usuario load, so the first read for each row queries the
        ''' database.
        ''' </summary>
        Public ReadOnly Property v_ApeyNom As String
            Get
                Return Usuario.ApeyNom
            End Get
        End Property
    End Class

End Namespace
