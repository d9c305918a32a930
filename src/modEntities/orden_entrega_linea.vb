Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A line of a delivery order: what the client takes and from which depot.</summary>
    Public Class orden_entrega_linea
        Public Property id As Integer
        Public Property orden_entrega_id As Integer
        Public Property factura_linea_id As Integer
        Public Property producto_id As Integer
        Public Property deposito_id As Integer
        ''' <summary>
        ''' The quantity ordered; v_CantidadPendienteEntrega subtracts the active pick-ups from it.
        ''' </summary>
        Public Property cantidad As Decimal
        Public Property cod_bar As String = ""
        Public Property descripcion As String = ""
        Public Property tipo_entrega As String = ""
        Public Property fecha_entrega As DateTime
        Public Property anulada As DateTime?
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Stores the key returned by ClsDatos.Insertar in id and also returns it.
            id = ClsDatos.Insertar(Me, "orden_entrega_linea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "orden_entrega_linea", conn, trn)
        End Sub

        Private _Producto As producto
        Public Property Producto As producto
            Get
                ' Loaded once by producto_id and cached; the setter replaces the cache without
                ' touching producto_id.
                If _Producto Is Nothing Then _Producto = ClsDatos.PorId(Of producto)("producto", producto_id)
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Private _Deposito As deposito
        Public Property Deposito As deposito
            Get
                ' Loaded once by deposito_id and cached; later changes to deposito_id do not
                ' refresh it.
                If _Deposito Is Nothing Then _Deposito = ClsDatos.PorId(Of deposito)("deposito", deposito_id)
                Return _Deposito
            End Get
            Set(value As deposito)
                _Deposito = value
            End Set
        End Property

        Private _Factura_linea As factura_linea
        Public Property Factura_linea As factura_linea
            Get
                ' Loaded once by factura_linea_id and cached like the other related objects.
                If _Factura_linea Is Nothing Then _Factura_linea = ClsDatos.PorId(Of factura_linea)("factura_linea", factura_linea_id)
                Return _Factura_linea
            End Get
            Set(value As factura_linea)
                _Factura_linea = value
            End Set
        End Property

        Public ReadOnly Property Orden_entrega As orden_entrega
            Get
                ' Not cached: each read queries the order again by orden_entrega_id.
                Return ClsDatos.PorId(Of orden_entrega)("orden_entrega", orden_entrega_id)
            End Get
        End Property

        Public ReadOnly Property vEstaAnulada As Boolean
            Get
                Return anulada.HasValue
            End Get
        End Property

        Public ReadOnly Property lstOrdenEntregaRetiroLineaActivas As List(Of orden_entrega_retiro_linea)
            Get
                ' Each read queries all pick-ups of this line through the session connection and
                ' keeps those without an anulada date; nothing is cached.
                Return orden_entrega_retiro_linea.FillListByOrden_entrega_linea(id, ClsVariablesSesion.Instancia.getConn).FindAll(Function(x) Not x.anulada.HasValue)
            End Get
        End Property

        ''' <summary>What is left to pick up.</summary>
        Public ReadOnly Property v_CantidadPendienteEntrega As Decimal
            Get
                ' A voided line has nothing pending, whatever its pick-ups.
                If vEstaAnulada Then Return 0
                ' For cantidad 10 with active pick-ups of 3 and 2.5, the result is 4.5; voided
                ' pick-ups do not count, and nothing here clamps the result, so pick-ups above
                ' cantidad give a negative value.
                Return cantidad - lstOrdenEntregaRetiroLineaActivas.Sum(Function(x) x.cantidad)
            End Get
        End Property

        Public Function Clone() As orden_entrega_linea
            ' Shallow copy: the clone keeps the same id and shares the cached Producto, Deposito
            ' and Factura_linea objects.
            Return DirectCast(MemberwiseClone(), orden_entrega_linea)
        End Function
    End Class

End Namespace
