Namespace Global.modEntities

    ''' <summary>A delivery zone.</summary>
    Public Class zona
        Public Property id As Integer
        Public Property nombre As String = ""
        ''' <summary>
        ''' ClsDiffObject leaves EstadoFila out when it lists changes.
        ''' </summary>
        Public Property EstadoFila As String = ""
    End Class

End Namespace
