Namespace Global.modEntities

    ''' <summary>El costo de un material en una unidad de stock fabricada.</summary>
    Public Class costo_material
        Public Property id As Integer
        Public Property producto_stk_id As Integer
        Public Property material_id As Integer
        Public Property cantidad As Decimal
        Public Property costo As Decimal
    End Class

End Namespace
