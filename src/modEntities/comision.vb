Namespace Global.modEntities

    ''' <summary>Una regla de comision de los vendedores: el porcentaje que se paga en un periodo (SEMANAL...).</summary>
    Public Class comision
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property periodo As String = ""
        Public Property porcentaje As Decimal
    End Class

End Namespace
