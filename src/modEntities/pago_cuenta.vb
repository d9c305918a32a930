Namespace Global.modEntities

    ''' <summary>Los datos de un pago acreditado en una cuenta (QR, PAGOTIC): cuándo y con qué referencia del servicio.</summary>
    Public Class pago_cuenta
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property fechahora As DateTime
        Public Property nro_referencia As String = ""
    End Class

End Namespace
