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
    End Class

End Namespace
