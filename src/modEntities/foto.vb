Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una foto de una entidad o de un producto.</summary>
    Public Class foto
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property producto_id As Integer
        Public Property foto As Byte()
        Public Property observacion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "foto", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("DELETE FROM foto WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
