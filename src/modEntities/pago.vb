Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un pago de un comprobante con una forma de pago.</summary>
    Public Class pago
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property forma_pago_id As Integer
        Public Property importe As Decimal

        Public ReadOnly Property Forma_pago As forma_pago
            Get
                Return ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = forma_pago_id)
            End Get
        End Property

        Private _PagoCtaCte As pago_ctacte
        ''' <summary>Los datos del pago en cuenta corriente (convenio); Nothing si un pago guardado no los tiene.</summary>
        Public Property PagoCtaCte As pago_ctacte
            Get
                If _PagoCtaCte Is Nothing AndAlso id = 0 Then
                    _PagoCtaCte = New pago_ctacte
                ElseIf _PagoCtaCte Is Nothing Then
                    _PagoCtaCte = ClsDatos.Lista(Of pago_ctacte)("SELECT * FROM pago_ctacte WHERE pago_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id).FirstOrDefault
                End If
                Return _PagoCtaCte
            End Get
            Set(value As pago_ctacte)
                _PagoCtaCte = value
            End Set
        End Property

        Public Shared Function FillListByFacturaIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of pago)
            If ids.Count = 0 Then Return New List(Of pago)
            Return ClsDatos.Lista(Of pago)("SELECT * FROM pago WHERE factura_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                           conn, ids.Cast(Of Object).ToArray)
        End Function

        ' Issue 7: Cuenta Digital. Issue 12: sales.
        Public Property anulado As Boolean

        Private _Factura As factura
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then _Factura = ClsDatos.PorId(Of factura)("factura", factura_id)
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        Public ReadOnly Property NombreFormaPago As String
            Get
                Return If(Forma_pago Is Nothing, "", Forma_pago.nombre)
            End Get
        End Property

        ''' <summary>The amount in pesos, at its currency's rate.</summary>
        Public ReadOnly Property ImportePesos As Decimal
            Get
                If Forma_pago Is Nothing OrElse Forma_pago.Moneda Is Nothing Then Return importe
                Return Math.Round(importe * Forma_pago.Moneda.cotizacion, 2)
            End Get
        End Property

        Public ReadOnly Property vImportePeso As Decimal
            Get
                Return ImportePesos
            End Get
        End Property

        Private _PagoTarjeta As pago_tarjeta
        ''' <summary>Its card data (empty where it has none).</summary>
        Public Property PagoTarjeta As pago_tarjeta
            Get
                If _PagoTarjeta Is Nothing Then
                    _PagoTarjeta = If(id = 0, Nothing, ClsDatos.PorColumna(Of pago_tarjeta)("pago_tarjeta", "pago_id", id).FirstOrDefault)
                    If _PagoTarjeta Is Nothing Then _PagoTarjeta = New pago_tarjeta
                End If
                Return _PagoTarjeta
            End Get
            Set(value As pago_tarjeta)
                _PagoTarjeta = value
            End Set
        End Property

        Private _ChequeMovimiento As cheque_movimiento
        ''' <summary>Its cheque (empty where it has none).</summary>
        Public Property ChequeMovimiento As cheque_movimiento
            Get
                If _ChequeMovimiento Is Nothing Then
                    _ChequeMovimiento = If(id = 0, Nothing, ClsDatos.PorColumna(Of cheque_movimiento)("cheque_movimiento", "pago_id", id).FirstOrDefault)
                    If _ChequeMovimiento Is Nothing Then _ChequeMovimiento = New cheque_movimiento
                End If
                Return _ChequeMovimiento
            End Get
            Set(value As cheque_movimiento)
                _ChequeMovimiento = value
            End Set
        End Property

        Public ReadOnly Property Cheque As cheque
            Get
                Return ChequeMovimiento.Cheque
            End Get
        End Property

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "pago", conn, trn)
        End Sub

    End Class

End Namespace
