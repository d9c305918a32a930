Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una utilidad (porcentaje) de un material.</summary>
    Public Class material_utilidad
        Public Property id As Integer
        Public Property material_id As Integer
        Public Property utilidad As Decimal
        Public Property EstadoFila As String = ""

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' id 0 marks a new row: it is inserted and its id is kept, so a second call updates
            ' that row instead of inserting again.
            If id = 0 Then id = ClsDatos.Insertar(Me, "material_utilidad", conn, trn) Else ClsDatos.Actualizar(Me, "material_utilidad", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Deletes by id with no check, even when id is 0.
            ClsDatos.Comando("DELETE FROM material_utilidad WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
