Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A payment agreed on a prefactura, with its card, cheque or instalment terms.</summary>
    Public Class prefactura_pago
        ''' <summary>
        ''' Holds a payment row of a prefactura and saves it through ClsDatos inside the caller's
        ''' transaction. Forma_pago is looked up in the session's cached list of payment methods.
        ''' The card, cheque and current-account details are fetched by pago_id on every read.
        ''' </summary>
        Public Property id As Integer
        Public Property prefactura_id As Integer
        Public Property forma_pago_id As Integer
        Public Property importe As Decimal
        Public Property anulado As Boolean
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "prefactura_pago", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("prefactura_pago", id, conn, trn)
        End Sub

        Public ReadOnly Property Forma_pago As forma_pago
            Get
                ' Find returns Nothing when no method has this id; vDetallePagos in prefactura
                ' allows for that.
                Return ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = forma_pago_id)
            End Get
        End Property

        Public ReadOnly Property PrePagoTarjeta As prepago_tarjeta
            Get
                ' Never Nothing: with no matching row, a new blank prepago_tarjeta (id 0) is
                ' returned, so callers test its id. PreCheque and PrepagoCtacte behave the same
                ' way.
                Return If(ClsDatos.PorColumna(Of prepago_tarjeta)("prepago_tarjeta", "pago_id", id).FirstOrDefault, New prepago_tarjeta)
            End Get
        End Property

        Public ReadOnly Property PreCheque As precheque
            Get
                Return If(ClsDatos.PorColumna(Of precheque)("precheque", "pago_id", id).FirstOrDefault, New precheque)
            End Get
        End Property

        Public ReadOnly Property PrepagoCtacte As prepago_ctacte
            Get
                Return If(ClsDatos.PorColumna(Of prepago_ctacte)("prepago_ctacte", "pago_id", id).FirstOrDefault, New prepago_ctacte)
            End Get
        End Property
    End Class

End Namespace
