Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Holds a cheque tied to a prefactura payment by pago_id, which prefactura_pago.PreCheque
    ''' looks up. Insert saves it through ClsDatos inside the caller's connection and transaction
    ''' and keeps the generated id on the object. Delete removes that row, but an unsaved cheque (id
    ''' 0) is left alone.
    ''' </summary>
    Public Class precheque
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property banco As String = ""
        Public Property nro_cheque As String = ""
        Public Property fecha_emision As Date
        Public Property vencimiento As Date
        Public Property importe As Decimal
        Public Property pertenece As String = ""
        Public Property pago_prov_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "precheque", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("precheque", id, conn, trn)
        End Sub
    End Class

End Namespace
