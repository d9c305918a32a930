Namespace Global.modEntities

    Public Class log_categoria
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        ''' <summary>The id of the log category with that name (made where it is missing).</summary>
        Public Shared Function getLogCategoriaId(nombre As String) As Integer
            Return ClsDatos.IdPorNombre("log_categoria", "nombre", nombre)
        End Function
    End Class

End Namespace
