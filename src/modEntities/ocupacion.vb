Namespace Global.modEntities

    ''' <summary>
    ''' Holds only an id and its text, with no data access of its own.
    ''' </summary>
    Public Class ocupacion
        Public Property id As Integer
        Public Property ocupacion As String = ""
    End Class

End Namespace
