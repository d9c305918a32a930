Namespace Global.modEntities

    ''' <summary>Un producto de un combo y cuántos lleva.</summary>
    Public Class combo_linea
        Public Property id As Integer
        Public Property combo_id As Integer
        Public Property producto_id As Integer
        Public Property cantidad As Decimal

        Public ReadOnly Property vProducto As String
            Get
                ' Not cached: each read loads the product again by producto_id, to show its
                ' description.
                Return ClsDatos.PorId(Of producto)("producto", producto_id).descripcion
            End Get
        End Property
    End Class

End Namespace
