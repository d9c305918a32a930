Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class cliente_hobbie
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property hobbie_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Stores the generated key on the object, which makes Delete act on it afterwards.
            id = ClsDatos.Insertar(Me, "cliente_hobbie", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the row was never inserted, so nothing is sent to the database.
            If id <> 0 Then ClsDatos.Borrar("cliente_hobbie", id, conn, trn)
        End Sub
    End Class

End Namespace
