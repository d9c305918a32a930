Namespace Global.modEntities

    ''' <summary>A state a client can be in (ACTIVO...).</summary>
    Public Class estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""
    End Class

End Namespace
