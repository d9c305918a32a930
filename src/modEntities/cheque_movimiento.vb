Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A cheque as it moves with a payment.</summary>
    Public Class cheque_movimiento
        ''' <summary>
        ''' Links a cheque (cheque_id) with pago_id and pago_prov_id.
        ''' </summary>
        Public Property id As Integer
        Public Property cheque_id As Integer
        Public Property pago_id As Integer
        Public Property pago_prov_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' As in cheque.Insert, the new id is stored and also returned to the caller.
            id = ClsDatos.Insertar(Me, "cheque_movimiento", conn, trn)
            Return id
        End Function

        Private _Cheque As cheque
        Public Property Cheque As cheque
            Get
                ' Loaded by cheque_id on first read and cached; changing cheque_id afterwards does
                ' not reload it.
                If _Cheque Is Nothing Then _Cheque = ClsDatos.PorId(Of cheque)("cheque", cheque_id)
                Return _Cheque
            End Get
            Set(value As cheque)
                ' Setting the cheque does not update cheque_id, so the two must be kept in
                ' agreement by the caller.
                _Cheque = value
            End Set
        End Property
    End Class

End Namespace
