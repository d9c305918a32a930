Namespace Global.modEntities

    Public Class moneda
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property simbolo As String = ""
    End Class

End Namespace
