Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>How a task was closed.</summary>
    Public Class tarea_tarea_finalizacion
        Public Property id As Integer
        Public Property tarea_id As Integer
        Public Property tarea_finalizacion_id As Integer
        Public Property observacion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "tarea_tarea_finalizacion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "tarea_tarea_finalizacion", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("tarea_tarea_finalizacion", id, conn, trn)
        End Sub

        Public Sub FillBytarea_tarea_finalizacion(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM tarea_tarea_finalizacion WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
