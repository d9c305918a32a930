Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A photo of an entity or a product.</summary>
    Public Class foto
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property producto_id As Integer
        Public Property foto As Byte()
        Public Property observacion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Insert stores the value returned by Insertar in id. After that, InsertUpdate takes
            ' the Update path for this same object.
            id = ClsDatos.Insertar(Me, "foto", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "foto", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 marks a photo that has not been stored yet. Any other id updates the row
            ' with that id.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' With id 0 nothing has been stored, so Delete does nothing instead of calling Borrar.
            If id <> 0 Then ClsDatos.Borrar("foto", id, conn, trn)
        End Sub
    End Class

End Namespace
