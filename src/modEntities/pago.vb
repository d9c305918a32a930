Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un pago de un comprobante con una forma de pago.</summary>
    Public Class pago
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property forma_pago_id As Integer
        Public Property importe As Decimal

        Public Property Forma_pago As forma_pago
            Get
                Return ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = forma_pago_id)
            End Get
            Set(value As forma_pago)
                forma_pago_id = value.id
            End Set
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


        ''' <summary>El pago es el vuelto que se le da al cliente.</summary>
        Public Property vuelto As Boolean

        ''' <summary>Los billetes de un pago en efectivo en otra moneda.</summary>
        Public Property v_lst_Billete As New List(Of billete)

        Private _PagoRetencion As pago_retencion
        ''' <summary>Sus datos de retención (vacíos si no los tiene).</summary>
        Public Property PagoRetencion As pago_retencion
            Get
                If _PagoRetencion Is Nothing Then _PagoRetencion = New pago_retencion
                Return _PagoRetencion
            End Get
            Set(value As pago_retencion)
                _PagoRetencion = value
            End Set
        End Property

        Private _PagoCuenta As pago_cuenta
        ''' <summary>Sus datos de acreditación en cuenta (QR, PAGOTIC); vacíos si no los tiene.</summary>
        Public Property PagoCuenta As pago_cuenta
            Get
                If _PagoCuenta Is Nothing Then _PagoCuenta = New pago_cuenta
                Return _PagoCuenta
            End Get
            Set(value As pago_cuenta)
                _PagoCuenta = value
            End Set
        End Property

        ''' <summary>La forma de pago, con las cuotas si va en cuotas ("VISA (3 cuotas)").</summary>
        Public ReadOnly Property vFormaPago As String
            Get
                Dim cuotas = If(Forma_pago IsNot Nothing AndAlso Forma_pago.tipo = "TARJETA", PagoTarjeta.cuotas,
                                If(Forma_pago IsNot Nothing AndAlso Forma_pago.tipo = "CTA CTE" AndAlso PagoCtaCte IsNot Nothing, PagoCtaCte.cuotas, 0))
                Return NombreFormaPago & If(cuotas > 1, " (" & cuotas & " cuotas)", "")
            End Get
        End Property

        ''' <summary>Lo que se paga en pesos con su financiación: el interés (porcentaje) de la cuenta corriente.</summary>
        Public ReadOnly Property v_total As Decimal
            Get
                If Forma_pago IsNot Nothing AndAlso Forma_pago.tipo.Contains("CTA CTE") AndAlso PagoCtaCte IsNot Nothing AndAlso PagoCtaCte.interes > 0 Then
                    Return Math.Round(ImportePesos * (1 + PagoCtaCte.interes / 100), 2)
                End If
                Return ImportePesos
            End Get
        End Property

        ''' <summary>El vencimiento de la primera cuota en cuenta corriente; el valor "sin fecha" si no va en cuenta corriente.</summary>
        Public ReadOnly Property v_PrimerVencimiento As Date
            Get
                If Forma_pago IsNot Nothing AndAlso Forma_pago.tipo = "CTA CTE" AndAlso PagoCtaCte IsNot Nothing AndAlso PagoCtaCte.vencimiento <> Date.MinValue Then Return PagoCtaCte.vencimiento
                Return CDate(dbCOLUMNS.getDefaultValue(GetType(Date)))
            End Get
        End Property

        ''' <summary>Las columnas del pago y su comprobante, en un pago nuevo.</summary>
        Public Function Clone() As pago
            Return New pago With {.factura_id = factura_id, .forma_pago_id = forma_pago_id, .importe = importe, .Factura = Factura}
        End Function

        ''' <summary>The receipt it pays (0 for an invoice's payment).</summary>
        Public Property recibo_id As Integer
    End Class

End Namespace
