Namespace Global.modEntities

    ''' <summary>Una orden de entrega de lo vendido.</summary>
    Public Class orden_entrega
        Public Property id As Integer
    End Class

End Namespace
