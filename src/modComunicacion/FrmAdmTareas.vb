Namespace Global.modComunicacion

    ''' <summary>La pantalla de administracion de tareas (FrmNotificaciones solo declara una).</summary>
    Public Class FrmAdmTareas
        Inherits Form
    End Class

End Namespace
