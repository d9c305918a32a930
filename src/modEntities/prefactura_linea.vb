Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A line of a prefactura.</summary>
    Public Class prefactura_linea
        ''' <summary>
        ''' Holds one line of a prefactura and saves it through ClsDatos inside the caller's
        ''' transaction, keeping the generated id on the object. The product, stock unit and planned
        ''' delivery lines are read by id on first access and cached until a setter replaces them,
        ''' while Deposito and Promocion_linea are queried on every read. v_Subtotal and vImporteIva
        ''' give the rounded amounts that prefactura.v_Total adds up.
        ''' </summary>
        Public Property id As Integer
        Public Property prefactura_id As Integer
        Public Property producto_id As Integer
        Public Property producto_stk_id As Integer
        Public Property servicio_id As Integer
        Public Property orden_id As Integer
        Public Property promocion_linea_id As Integer
        Public Property deposito_id As Integer
        Public Property orden_entrega_linea_id As Integer
        Public Property cantidad As Decimal
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property precio As Decimal
        ''' <summary>
        ''' An amount, not a percent: v_Subtotal subtracts it straight from quantity times price.
        ''' </summary>
        Public Property bonificacion As Decimal
        ''' <summary>
        ''' A percent rate, divided by 100 in vImporteIva.
        ''' </summary>
        Public Property iva As Decimal
        Public Property suntuario As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "prefactura_linea", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("prefactura_linea", id, conn, trn)
        End Sub

        Private _Producto_stk As producto_stk
        Public Property Producto_stk As producto_stk
            Get
                If _Producto_stk Is Nothing Then _Producto_stk = ClsDatos.PorId(Of producto_stk)("producto_stk", producto_stk_id)
                Return _Producto_stk
            End Get
            Set(value As producto_stk)
                _Producto_stk = value
            End Set
        End Property

        Private _Producto As producto
        Public Property Producto As producto
            Get
                If _Producto Is Nothing Then _Producto = ClsDatos.PorId(Of producto)("producto", producto_id)
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Public ReadOnly Property Deposito As deposito
            Get
                Return ClsDatos.PorId(Of deposito)("deposito", deposito_id)
            End Get
        End Property

        Private _lst_PreOrdenEntregaLinea As List(Of preorden_entrega_linea)
        Public Property lst_PreOrdenEntregaLinea As List(Of preorden_entrega_linea)
            Get
                ' On first read the delivery lines are queried by this line's id and cached until
                ' a setter assigns a new list or Nothing.
                If _lst_PreOrdenEntregaLinea Is Nothing Then _lst_PreOrdenEntregaLinea = ClsDatos.PorColumna(Of preorden_entrega_linea)("preorden_entrega_linea", "prefactura_linea_id", id)
                Return _lst_PreOrdenEntregaLinea
            End Get
            Set(value As List(Of preorden_entrega_linea))
                _lst_PreOrdenEntregaLinea = value
            End Set
        End Property

        Public ReadOnly Property v_Subtotal As Decimal
            Get
                ' For example, cantidad 3, precio 10.50 and bonificacion 1.50 give 31.50 − 1.50 =
                ' 30.00. Math.Round uses banker's rounding by default, so 0.125 becomes 0.12.
                Return Math.Round(cantidad * precio - bonificacion, 2)
            End Get
        End Property

        Public ReadOnly Property vImporteIva As Decimal
            Get
                ' The IVA is worked out on the already rounded subtotal, so 30.00 at 21 gives
                ' 6.30.
                Return Math.Round(v_Subtotal * iva / 100, 2)
            End Get
        End Property

        Public ReadOnly Property Promocion_linea As promocion_linea
            Get
                ' Not cached: each read looks the promotion line up again.
                Return ClsDatos.PorId(Of promocion_linea)("promocion_linea", promocion_linea_id)
            End Get
        End Property
    End Class

End Namespace
