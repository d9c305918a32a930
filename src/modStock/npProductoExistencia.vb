Namespace Global.modStock

    ''' <summary>Cuántas unidades de un producto hay en un depósito (o se toman de él).</summary>
    Public Class npProductoExistencia
        Public Property producto_id As Integer
        Public Property deposito_id As Integer
        Public Property cantidad As Decimal
    End Class

End Namespace
