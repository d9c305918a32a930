Namespace Global.modEntities

    ''' <summary>
    ''' A country: its key and its name.
    ''' </summary>
    Public Class pais
        Public Property id As Integer
        Public Property nombre As String = ""
    End Class

End Namespace
