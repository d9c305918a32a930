Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class tarea_categoria
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "tarea_categoria", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "tarea_categoria", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("tarea_categoria", id, conn, trn)
        End Sub

        Public Sub FillBytarea_categoria(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM tarea_categoria WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function getTareaCategoriaId(nombre As String) As Integer
            Return ClsDatos.IdPorNombre("tarea_categoria", "nombre", nombre)
        End Function
    End Class

End Namespace
