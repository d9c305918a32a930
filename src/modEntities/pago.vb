Namespace Global.modEntities

    ''' <summary>Un pago de un comprobante con una forma de pago.</summary>
    Public Class pago
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property forma_pago_id As Integer
        Public Property importe As Decimal

        Public ReadOnly Property Forma_pago As forma_pago
            Get
                Return ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = forma_pago_id)
            End Get
        End Property
    End Class

End Namespace
