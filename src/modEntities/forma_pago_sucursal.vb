Namespace Global.modEntities

    ''' <summary>Una sucursal donde se acepta una forma de pago.</summary>
    Public Class forma_pago_sucursal
        Public Property id As Integer
        Public Property forma_pago_id As Integer
        Public Property sucursal_id As Integer
    End Class

End Namespace
