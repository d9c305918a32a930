Namespace Global.modWebServices.paypertic

    ''' <summary>A PAGOTIC payment made for an invoice: its request id, amount and state.</summary>
    Public Class notificacion_pago
        Public Property id As String
        Public Property importe As Decimal
        Public Property estado As String
    End Class

End Namespace
