Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una orden de pago a un proveedor: cancela sus cuotas en la cuenta corriente (y registra los
    ''' anticipos) contra la cuenta de ordenes a liquidar; la liquidacion la paga con una forma de
    ''' pago (forma_pago_id, 0 mientras no se liquida).
    ''' </summary>
    Public Class orden_pago
        Public Property id As Integer
        Public Property nro_orden As String = ""
        Public Property proveedor_id As Integer
        Public Property fechahora As DateTime
        Public Property importe As Decimal
        Public Property proceso_id As Integer
        Public Property forma_pago_id As Integer

        Private _Proveedor As proveedor
        Public Property Proveedor As proveedor
            Get
                If _Proveedor Is Nothing Then
                    _Proveedor = New proveedor
                    ClsDatos.Llenar(_Proveedor, "SELECT * FROM proveedor WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, proveedor_id)
                End If
                Return _Proveedor
            End Get
            Set(value As proveedor)
                _Proveedor = value
            End Set
        End Property

        ''' <summary>El nombre de la forma de pago con que se liquido; vacio si no se liquido.</summary>
        Public ReadOnly Property v_FormaPago As String
            Get
                Dim fp = ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = forma_pago_id)
                Return If(fp Is Nothing, "", fp.nombre)
            End Get
        End Property

        ''' <summary>La cuenta donde quedan las ordenes hasta que se liquidan.</summary>
        Public Shared ReadOnly Property CuentaALiquidar As Integer
            Get
                Return CInt(parametro.GetValor("CUENTA_ORDENES_PAGO", "8004", "Cuenta de las ordenes de pago a liquidar"))
            End Get
        End Property

        ''' <summary>El numero de la orden siguiente a la ultima.</summary>
        Public Function ReturnLastNro() As Integer
            Return CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(CAST(nro_orden AS UNSIGNED)), 0) + 1 FROM orden_pago", ClsVariablesSesion.Instancia.getConn))
        End Function

        Public Shared Function FillListByProveedor(proveedor_id As Integer, conn As MySqlConnection) As List(Of orden_pago)
            Return ClsDatos.Lista(Of orden_pago)("SELECT * FROM orden_pago WHERE proveedor_id = @p0 ORDER BY fechahora DESC, id DESC", conn, proveedor_id)
        End Function

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "orden_pago", conn, trn)
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "orden_pago", conn, trn)
        End Sub
    End Class

End Namespace
