Namespace Global.modEntities

    ''' <summary>Un componente del precio de un producto (IVA, COSTO BRUTO, UTILIDAD, PRECIO VENTA, MAYORISTA).</summary>
    Public Class tipo_producto_calculo
        Public Property id As Integer
        Public Property tipo As String = ""
    End Class

End Namespace
