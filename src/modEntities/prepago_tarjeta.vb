Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Holds the card details of a prefactura payment, joined by pago_id and read through
    ''' prefactura_pago.PrePagoTarjeta, which returns a blank instance when there is none. Insert
    ''' saves it inside the caller's connection and transaction and keeps the generated id on the
    ''' object. Delete removes that row, but an unsaved one (id 0) is left alone.
    ''' </summary>
    Public Class prepago_tarjeta
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property cupon As Integer
        Public Property lote As String = ""
        Public Property lote_id As Integer
        Public Property cuotas As Integer
        Public Property conciliado As Boolean
        Public Property controlado As Boolean
        Public Property fecha As Date
        Public Property vencimiento As Date
        Public Property porcentaje_comercio As Decimal
        Public Property porcentaje_banco As Decimal
        Public Property porcentaje_tarjeta As Decimal
        Public Property tope_cliente As Decimal
        Public Property tarjeta_cobro_id As Integer
        Public Property tarjeta_banco_id As Integer
        Public Property tarjeta_promocion_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "prepago_tarjeta", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("prepago_tarjeta", id, conn, trn)
        End Sub
    End Class

End Namespace
