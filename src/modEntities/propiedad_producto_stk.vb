Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>El valor de una propiedad que tiene una unidad de stock.</summary>
    Public Class propiedad_producto_stk
        Public Property id As Integer
        Public Property producto_stk_id As Integer
        Public Property propiedad_id As Integer
        Public Property valor As String = ""
        Public Property fecha_hora As DateTime

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' The generated id is kept on the object because Delete matches on it. The class has
            ' no update, so changing a value means deleting the row and inserting a new one.
            id = ClsDatos.Insertar(Me, "propiedad_producto_stk", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Deletes only the row with this id, so id must first have been set by Insert or by
            ' loading the row.
            ClsDatos.Comando("DELETE FROM propiedad_producto_stk WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
