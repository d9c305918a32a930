Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>An instalment (or a part of it) paid by a receipt.</summary>
    Public Class recibo_linea
        Public Property id As Integer
        Public Property recibo_id As Integer
        Public Property libro_diario_id As Integer
        Public Property entidad_id As Integer
        Public Property cuenta_id As Integer
        Public Property comprobante As String = ""
        Public Property cuota As Integer
        ''' <summary>
        ''' The paid amount. recibo.v_total sums this over the receipt's lines.
        ''' </summary>
        Public Property importe As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Writes the row with recibo_id as it stands and keeps the generated id.
            ' recibo.lst_ReciboLinea finds lines through that column.
            id = ClsDatos.Insertar(Me, "recibo_linea", conn, trn)
            Return id
        End Function
    End Class

End Namespace
