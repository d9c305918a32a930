Namespace Global.modEntities

    ''' <summary>Un sector de una sucursal: agrupa sus depositos.</summary>
    Public Class sector
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property sucursal_id As Integer
    End Class

End Namespace
