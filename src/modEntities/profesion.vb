Namespace Global.modEntities

    Public Class profesion
        Public Property id As Integer
        ''' <summary>
        ''' The name defaults to an empty string, so it is never Nothing.
        ''' </summary>
        Public Property profesion As String = ""
    End Class

End Namespace
