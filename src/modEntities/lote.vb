Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A lot of card coupons of a payment method, by its number.</summary>
    Public Class lote
        Public Property id As Integer
        Public Property nro_lote As String = ""
        Public Property forma_pago_id As Integer
        Public Property fecha As Date
        Public Property cerrado As Boolean
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "lote", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "lote", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("lote", id, conn, trn)
        End Sub

        Public Sub FillBylote(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM lote WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
