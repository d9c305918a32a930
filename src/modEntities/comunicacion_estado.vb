Namespace Global.modEntities

    Public Class comunicacion_estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Property baja As Boolean

        Public ReadOnly Property vDadaDeBaja As Boolean
            Get
                ' Exposes baja read-only under this name.
                Return baja
            End Get
        End Property
    End Class

End Namespace
