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
        ''' <summary>Los datos del pago en cuenta corriente (convenio); Nothing si no los tiene.</summary>
        Public Property PagoCtaCte As pago_ctacte
            Get
                If _PagoCtaCte Is Nothing Then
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

        ' Issue 7: Cuenta Digital.
        Private _Factura As factura
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then
                    _Factura = New factura
                    _Factura.FillByfactura(factura_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        ' Vendedores y proveedores
        Public ReadOnly Property NombreFormaPago As String
            Get
                Return Forma_pago.nombre
            End Get
        End Property
    End Class

End Namespace
