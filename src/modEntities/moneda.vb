Namespace Global.modEntities

    Public Class moneda
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property simbolo As String = ""

        ''' <summary>Pesos for one unit of the currency.</summary>
        Public Property cotizacion As Decimal = 1

        Public Sub New()
        End Sub

        Public Sub New(id As Integer)
            Me.id = id
        End Sub


        ''' <summary>El importe en pesos llevado a esta moneda, a su cotización.</summary>
        Public Function CotizarDePeso(importe As Decimal) As Decimal
            Return If(cotizacion = 0, importe, importe / cotizacion)
        End Function
    End Class

End Namespace
