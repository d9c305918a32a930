Namespace Global.modEntities

    ''' <summary>Una categoria del registro de actividad.</summary>
    Public Class log_categoria
        Public Property id As Integer
        Public Property nombre As String = ""

        ''' <summary>El id de la categoria con ese nombre (se crea si no esta).</summary>
        Public Shared Function getLogCategoriaId(nombre As String) As Integer
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Dim id = ClsDatos.Escalar("SELECT id FROM log_categoria WHERE nombre = @p0", conn, nombre)
            If id IsNot Nothing Then Return CInt(id)
            Return ClsDatos.Insertar(New log_categoria With {.nombre = nombre}, "log_categoria", conn, Nothing)
        End Function
    End Class

End Namespace
