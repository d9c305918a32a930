Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A lot of fiscal-printer tickets, opened by a user.</summary>
    Public Class fiscal_lote
        Public Property id As Integer
        Public Property usuario_id As Integer
        Public Property fechahora As DateTime
        Public Property cerrado As Boolean
        Public Property EstadoFila As String = ""

        ''' <summary>
        ''' Stores the new key in id, so a later InsertUpdate call updates this row instead of
        ''' inserting another.
        ''' </summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "fiscal_lote", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "fiscal_lote", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' id 0 marks an unsaved lot: the first call inserts it, and later calls update it
            ' because Insert has set id.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub
    End Class

End Namespace
