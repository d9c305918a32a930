Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Holds the current-account terms (instalments, interest, due date) of a prefactura payment,
    ''' joined by pago_id. Insert keeps the generated id on the object, and Delete leaves an unsaved
    ''' one (id 0) alone.
    ''' </summary>
    Public Class prepago_ctacte
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property cuotas As Integer
        Public Property interes As Decimal
        Public Property vencimiento As Date
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "prepago_ctacte", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("prepago_ctacte", id, conn, trn)
        End Sub
    End Class

End Namespace
