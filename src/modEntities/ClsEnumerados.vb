Namespace Global.modEntities

    Public Class ClsEnumerados

        ''' <summary>Quien puede ver o cambiar un parametro.</summary>
        Public Enum Acceso
            Administrador
            Privado
            RESTRINGIDO
            SOLO_LECTURA
        End Enum

    End Class

End Namespace
