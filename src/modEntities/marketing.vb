Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A marketing action on a date.</summary>
    Public Class marketing
        Public Property id As Integer
        Public Property fecha As Date
        Public Property descripcion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeps the id that ClsDatos.Insertar returns and hands it back too.
            id = ClsDatos.Insertar(Me, "marketing", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ' Writes the current values to the row that has this id.
            ClsDatos.Actualizar(Me, "marketing", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Skips the delete when id is 0, since such an instance has no row yet.
            If id <> 0 Then ClsDatos.Borrar("marketing", id, conn, trn)
        End Sub
    End Class

End Namespace
