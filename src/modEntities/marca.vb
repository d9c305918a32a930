Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una marca de productos.</summary>
    Public Class marca
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' The new id is stored on the instance and also returned.
            id = ClsDatos.Insertar(Me, "marca", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ' Writes the current values to the row that has this id.
            ClsDatos.Actualizar(Me, "marca", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Sends the DELETE on the given transaction, with no check on id, so it is sent even
            ' when id is 0.
            ClsDatos.Comando("DELETE FROM marca WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
