Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A state a client can be in (ACTIVO...).</summary>
    Public Class estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "estado", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "estado", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("estado", id, conn, trn)
        End Sub

        Public Sub FillByestado(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM estado WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
