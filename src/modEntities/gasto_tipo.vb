Namespace Global.modEntities

    ''' <summary>Un tipo de gasto; pertenece lo agrupa ("GASTOS VENTA": los que se pagan con las comisiones).</summary>
    Public Class gasto_tipo
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property pertenece As String = ""
    End Class

End Namespace
