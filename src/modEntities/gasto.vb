Namespace Global.modEntities

    ''' <summary>Un gasto de una sucursal (ClsNotificaciones solo lo crea vacio).</summary>
    Public Class gasto
    End Class

End Namespace
