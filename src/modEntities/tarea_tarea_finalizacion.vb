Namespace Global.modEntities

    ''' <summary>How a task was closed.</summary>
    Public Class tarea_tarea_finalizacion
        Public Property id As Integer
        ''' <summary>
        ''' Links a task by tarea_id to one closing reason by tarea_finalizacion_id, with free-text
        ''' observacion.
        ''' </summary>
        Public Property tarea_id As Integer
        Public Property tarea_finalizacion_id As Integer
        Public Property observacion As String = ""
        Public Property EstadoFila As String = ""
    End Class

End Namespace
