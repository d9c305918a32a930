Namespace Global.modEntities

    Public Class tarea_categoria
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Shared Function getTareaCategoriaId(nombre As String) As Integer
            ' Resolves a category name to its id by matching the nombre column of tarea_categoria.
            Return ClsDatos.IdPorNombre("tarea_categoria", "nombre", nombre)
        End Function
    End Class

End Namespace
