Namespace Global.modEntities

    ''' <summary>Un gasto de una sucursal.</summary>
    Public Class gasto
        Public Property id As Integer
    End Class

End Namespace
