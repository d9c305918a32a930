Namespace Global.modWebServices

    ''' <summary>MercadoPago's answer about a QR order: its id and state ("approved" once paid).</summary>
    Public Class mercadopago_responseJson
        Public Property Id As String
        Public Property Status As String
    End Class

End Namespace
