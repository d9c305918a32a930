Namespace Global.modEntities

    ''' <summary>Un producto que se vende como combo de otros productos.</summary>
    Public Class combo
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property descripcion As String = ""

        Private _lst_ComboLinea As List(Of combo_linea)
        ''' <summary>Los productos que lo forman, con su cantidad.</summary>
        Public ReadOnly Property lst_ComboLinea As List(Of combo_linea)
            Get
                If _lst_ComboLinea Is Nothing Then _lst_ComboLinea = ClsDatos.PorColumna(Of combo_linea)("combo_linea", "combo_id", id)
                Return _lst_ComboLinea
            End Get
        End Property

        ''' <summary>El combo del producto (uno vacío si el producto no es combo).</summary>
        Public Shared Function FillByProducto(producto_id As Integer) As combo
            Return If(ClsDatos.PorColumna(Of combo)("combo", "producto_id", producto_id).FirstOrDefault, New combo With {.producto_id = producto_id})
        End Function
    End Class

End Namespace
