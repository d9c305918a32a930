Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A unit of a product in stock: where it is follows from its movements (the last one says
    ''' the depot; an INGRESO leaves it there, an EGRESO takes it out); vendido when sold.
    ''' </summary>
    Public Class producto_stk
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property rubro_id As Integer
        Public Property precio As Decimal
        Public Property costo As Decimal
        Public Property vendido As Boolean
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "producto_stk", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "producto_stk", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("producto_stk", id, conn, trn)
        End Sub

        Public Sub FillByproducto_stk(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM producto_stk WHERE id = @p0", conn, id)
        End Sub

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

        Private _lst_Movimiento As List(Of movimiento)
        ''' <summary>Its movements, oldest first; set Nothing to read them again.</summary>
        Public Property lst_Movimiento As List(Of movimiento)
            Get
                If _lst_Movimiento Is Nothing Then
                    _lst_Movimiento = ClsDatos.Lista(Of movimiento)("SELECT m.*, IF(m.estado <> '', m.estado, e.tipo) AS tipo_estado FROM movimiento m LEFT JOIN movimiento_estado e ON e.id = m.movimiento_estado_id" &
                                                                     " WHERE m.producto_stk_id = @p0 ORDER BY m.fechahora, m.id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_Movimiento
            End Get
            Set(value As List(Of movimiento))
                _lst_Movimiento = value
            End Set
        End Property

        ''' <summary>Its last movement (an empty one if it has none).</summary>
        Public ReadOnly Property vUltimoMovimiento As movimiento
            Get
                Return If(lst_Movimiento.LastOrDefault, New movimiento)
            End Get
        End Property

        Public ReadOnly Property v_deposito_id As Integer
            Get
                Return vUltimoMovimiento.deposito_id
            End Get
        End Property

        Public ReadOnly Property vUltimoDeposito As deposito
            Get
                Return ClsDatos.PorId(Of deposito)("deposito", v_deposito_id)
            End Get
        End Property

        ''' <summary>
        ''' In stock: its last movement an INGRESO (into that depot, when one is given). A unit
        ''' sold and kept for pick-up is still in stock, in the reserved depot.
        ''' </summary>
        Public Function isStock(Optional dep As deposito = Nothing) As Boolean
            lst_Movimiento = Nothing
            Dim ult = vUltimoMovimiento
            Return ult.tipo_estado = "INGRESO" AndAlso (dep Is Nothing OrElse dep.id = ult.deposito_id)
        End Function

        Public ReadOnly Property vCodDesc As String
            Get
                Return v_CodigoBarra & " - " & If(descripcion <> "", descripcion, Producto.descripcion)
            End Get
        End Property

        Public ReadOnly Property v_CodigoBarra As String
            Get
                Return If(cod_bar <> "", cod_bar, Producto.cod_bar)
            End Get
        End Property

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                Return Producto.v_EsCombo
            End Get
        End Property
    End Class

End Namespace
