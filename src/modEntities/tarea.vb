Namespace Global.modEntities

    ''' <summary>Una tarea de un usuario (ClsNotificaciones solo la crea vacia).</summary>
    Public Class tarea
    End Class

End Namespace
