Namespace Global.modEntities

    ''' <summary>A hobby, with the day it is celebrated.</summary>
    Public Class hobbie
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property fecha_celebracion As String = ""
        Public Property EstadoFila As String = ""
    End Class

End Namespace
