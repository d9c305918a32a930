Namespace Global.modEntities

    ''' <summary>A company's instalment plan: number of instalments and interest (percent).</summary>
    Public Class planes_financiacion
        Public Property id As Integer
        Public Property empresa_id As Integer
        Public Property nombre As String = ""
        Public Property cuota As Integer
        Public Property interes As Decimal
        Public Property EstadoFila As String = ""
    End Class

End Namespace
