Namespace Global.modEntities

    ''' <summary>Un tipo de comprobante de un punto de venta (FC factura, NC nota de crédito...).</summary>
    Public Class tipo_factura
        Public Property id As Integer
        Public Property nombre As String = ""
    End Class

End Namespace
