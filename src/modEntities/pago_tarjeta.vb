Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A card payment's data: lot, coupon, instalments.</summary>
    Public Class pago_tarjeta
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
            ' The key returned by ClsDatos.Insertar is stored in id and returned.
            id = ClsDatos.Insertar(Me, "pago_tarjeta", conn, trn)
            Return id
        End Function

        ''' <summary>Fills with the card payment of that lot and coupon (empty if none).</summary>
        Public Sub FillByCupon(lote_id As Integer, cupon As Integer, conn As MySqlConnection)
            ' When several rows share the same lot and coupon, ORDER BY id with LIMIT 1 fills from
            ' the one with the lowest id.
            ClsDatos.Llenar(Me, "SELECT * FROM pago_tarjeta WHERE lote_id = @p0 AND cupon = @p1 ORDER BY id LIMIT 1", conn, lote_id, cupon)
        End Sub

        ''' <summary>The payment it belongs to; Nothing if none.</summary>
        Public ReadOnly Property Pago As pago
            Get
                ' With no payment key it returns Nothing without querying; otherwise it queries on
                ' every read, since nothing is cached.
                If pago_id = 0 Then Return Nothing
                Return ClsDatos.PorId(Of pago)("pago", pago_id)
            End Get
        End Property

        Private _Lote_ As Global.modEntities.lote
        ''' <summary>El lote del cupón; Nothing mientras no se indique.</summary>
        Public Property Lote_ As Global.modEntities.lote
            Get
                ' With lote_id 0 or below it returns Nothing and caches nothing, so the lot is
                ' loaded on the first read after lote_id is set.
                If _Lote_ Is Nothing AndAlso lote_id > 0 Then _Lote_ = ClsDatos.PorId(Of Global.modEntities.lote)("lote", lote_id)
                Return _Lote_
            End Get
            Set(value As Global.modEntities.lote)
                _Lote_ = value
            End Set
        End Property

        Private _Pago_Tarjeta As pago_tarjeta
        ''' <summary>El cupón que este anula (uno vacío, cupón 0, si no anula ninguno).</summary>
        Public Property Pago_Tarjeta As pago_tarjeta
            Get
                ' Never returns Nothing: the first read creates an empty instance and keeps it, so
                ' later reads return that same object.
                If _Pago_Tarjeta Is Nothing Then _Pago_Tarjeta = New pago_tarjeta
                Return _Pago_Tarjeta
            End Get
            Set(value As pago_tarjeta)
                _Pago_Tarjeta = value
            End Set
        End Property

        Public Function Clone() As pago_tarjeta
            ' Shallow copy: the clone shares the cached _Lote_ and _Pago_Tarjeta objects with the
            ' original.
            Dim c = CType(MemberwiseClone(), pago_tarjeta)
            ' Clearing id and pago_id lets the copy be inserted as a new row and tied to another
            ' payment.
            c.id = 0
            c.pago_id = 0
            Return c
        End Function
    End Class

End Namespace
