Namespace Global.modEntities

    Public Class caracteristica
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        ''' <summary>El tipo de la característica ("DIAGNOSTICO", "CLIENTE.HOBBIES", "DOCUMENTO CLIENTE"...).</summary>
        Public Property tipo As String = ""

        ''' <summary>El prefijo del tipo hasta su primer punto, con el punto ("CLIENTE." de "CLIENTE.HOBBIES"); vacío si no tiene.</summary>
        Public ReadOnly Property vPrefijoTipo As String
            Get
                Dim i = tipo.IndexOf("."c)
                Return If(i < 0, "", tipo.Substring(0, i + 1))
            End Get
        End Property
    End Class

End Namespace
