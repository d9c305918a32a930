Namespace Global.modEntities

    ''' <summary>Una orden de produccion de una sucursal.</summary>
    Public Class orden_produccion
        Public Property id As Integer
    End Class

End Namespace
