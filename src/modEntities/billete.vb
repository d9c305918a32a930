Namespace Global.modEntities

    ''' <summary>Un billete con que se paga en efectivo en otra moneda: su denominación.</summary>
    Public Class billete
        Public Property denominacion As Decimal
    End Class

End Namespace
