Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Cheque row tied to a payment through pago_id; EstadoFila holds the row-state flag for the
    ''' saving code, and Insert leaves it unchanged.
    ''' </summary>
    Public Class cheque
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property banco As String = ""
        Public Property nro_cheque As String = ""
        Public Property fecha_emision As Date
        Public Property vencimiento As Date
        Public Property importe As Decimal
        Public Property pertenece As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' The new id from ClsDatos.Insertar is both stored and returned, so it can be used
            ' straight away as a cheque_movimiento's cheque_id.
            id = ClsDatos.Insertar(Me, "cheque", conn, trn)
            Return id
        End Function

        ''' <summary>Tiene los datos que pide un cheque: banco, número, fechas e importe.</summary>
        Public ReadOnly Property vDatosCargados As Boolean
            Get
                ' Trim makes a blank banco such as " " count as missing; Date.MinValue is an unset
                ' Date; importe only has to be nonzero, so -50 passes.
                Return banco.Trim <> "" AndAlso nro_cheque.Trim <> "" AndAlso fecha_emision <> Date.MinValue AndAlso vencimiento <> Date.MinValue AndAlso importe <> 0
            End Get
        End Property
    End Class

End Namespace
