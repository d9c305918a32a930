Namespace Global.modCuentas

    ''' <summary>Las cuotas de las cuentas; FrmDevengamientos importa sus miembros y no usa ninguno.</summary>
    Public Class Cuotas
    End Class

End Namespace
