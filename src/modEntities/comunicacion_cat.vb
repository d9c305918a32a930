Namespace Global.modEntities

    ''' <summary>A kind of communication (sale, claim...) and whom it is with (CLIENTE...).</summary>
    Public Class comunicacion_cat
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property EstadoFila As String = ""

        Public Shared Function getComunicacionCatId(nombre As String, tipo As String) As Integer
            ' Looks up the id by both nombre and tipo, because the same nombre can appear with
            ' different tipo values.
            Return ClsDatos.IdPorNombre("comunicacion_cat", "nombre", nombre, "tipo", tipo)
        End Function

        Public ReadOnly Property descripcion As String
            Get
                ' Read-only alias of nombre. comunicacion.vCategoria reads the name through it.
                Return nombre
            End Get
        End Property
    End Class

End Namespace
