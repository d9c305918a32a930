Namespace Global.modEntities

    ''' <summary>Una entidad que usa un deposito (un vendedor y el cliente de su movil).</summary>
    Public Class deposito_entidad
        Public Property id As Integer
        Public Property deposito_id As Integer
        Public Property entidad_id As Integer

        Private _Deposito As deposito
        Public Property Deposito As deposito
            Get
                If _Deposito Is Nothing Then
                    _Deposito = New deposito
                    ClsDatos.Llenar(_Deposito, "SELECT * FROM deposito WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, deposito_id)
                End If
                Return _Deposito
            End Get
            Set(value As deposito)
                _Deposito = value
            End Set
        End Property

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                If _Entidad Is Nothing Then
                    _Entidad = New entidad
                    _Entidad.FillByEntidad(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property
    End Class

End Namespace
