Namespace Global.modEntities

    ''' <summary>Los datos de un pago con una retención: su número, el tipo y el importe neto sobre el que se retuvo.</summary>
    Public Class pago_retencion
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property retencion_id As Integer
        Public Property nro_retencion As String = ""
        Public Property importe_neto As Decimal

        Private _Retencion As retencion
        Public Property Retencion As retencion
            Get
                If _Retencion Is Nothing Then _Retencion = ClsDatos.PorId(Of retencion)("retencion", retencion_id)
                Return _Retencion
            End Get
            Set(value As retencion)
                _Retencion = value
            End Set
        End Property
    End Class

End Namespace
