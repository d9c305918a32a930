Namespace Global.modEntities

    ''' <summary>Una línea de un presupuesto: producto, cantidad, precio y descuento (porcentaje).</summary>
    Public Class presupuesto_linea
        ''' <summary>
        ''' Holds one line of a quote. The product is read by producto_id on first access and
        ''' cached, and v_Codigo takes its code from that product, so reading the code may query the
        ''' database.
        ''' </summary>
        Public Property id As Integer
        Public Property presupuesto_id As Integer
        Public Property producto_id As Integer
        Public Property descripcion As String = ""
        Public Property cantidad As Decimal
        Public Property precio As Decimal
        Public Property descuento As Decimal

        Private _Producto As producto
        Public ReadOnly Property Producto As producto
            Get
                If _Producto Is Nothing Then _Producto = ClsDatos.PorId(Of producto)("producto", producto_id)
                Return _Producto
            End Get
        End Property

        ''' <summary>El código del producto.</summary>
        Public ReadOnly Property v_Codigo As String
            Get
                Return Producto.cod_bar
            End Get
        End Property
    End Class

End Namespace
