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

        Public Property cod_bar_proveedor As String = ""

        Public Property marca As String = ""

        Public Property detalles As String = ""

        Public Property stockminimo As Integer

        Public Property garantia As String = ""

        Public Property utilidad As Decimal

        Public Property proveedor_id As Integer

        ''' <summary>Las unidades que representa la fila (en las busquedas agrupadas por producto).</summary>
        Public Property cantidad As Integer = 1

        ''' <summary>El deposito donde esta la unidad: el INGRESO de su ultimo movimiento (0: fuera de stock).</summary>
        Private Const UBICACION As String = "IFNULL((SELECT IF(m.estado = 'INGRESO', m.deposito_id, 0) FROM movimiento m WHERE m.producto_stk_id = ps.id ORDER BY m.fechahora DESC, m.id DESC LIMIT 1), 0)"
        Private Const SELECCION As String = "SELECT * FROM (SELECT ps.*, " & UBICACION & " AS v_deposito_id FROM producto_stk ps) ps "

        ''' <summary>La unidad como su producto.</summary>
        Public Shared Narrowing Operator CType(ps As producto_stk) As producto
            Return ps.Producto
        End Operator

        Public ReadOnly Property v_Deposito As String
            Get
                Return If(ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = v_deposito_id)?.nombre, "")
            End Get
        End Property

        Private _lstProductoCalculo As List(Of producto_calculo)
        ''' <summary>Los componentes del precio de su producto.</summary>
        Public Property lstProductoCalculo As List(Of producto_calculo)
            Get
                If _lstProductoCalculo Is Nothing Then _lstProductoCalculo = Producto.lstProductoCalculo
                Return _lstProductoCalculo
            End Get
            Set(value As List(Of producto_calculo))
                _lstProductoCalculo = value
            End Set
        End Property

        ''' <summary>El precio al publico: el de venta de su producto, o el de la unidad si no lo tiene.</summary>
        Public ReadOnly Property v_PrecioPublico As Decimal
            Get
                Dim p = Producto.ObtenerPrecioVta(lstProductoCalculo)
                Return If(p > 0, p, precio)
            End Get
        End Property

        ''' <summary>El precio que da su costo con su utilidad.</summary>
        Public ReadOnly Property vPrecioActualizado As Decimal
            Get
                Return Math.Round(costo * (1 + utilidad / 100), 2)
            End Get
        End Property

        Private _lst_PropiedadProducto_stk As List(Of propiedad_producto_stk)
        Public Property lst_PropiedadProducto_stk As List(Of propiedad_producto_stk)
            Get
                If _lst_PropiedadProducto_stk Is Nothing Then _lst_PropiedadProducto_stk = ClsDatos.Lista(Of propiedad_producto_stk)("SELECT * FROM propiedad_producto_stk WHERE producto_stk_id = @p0 AND @p0 > 0", ClsVariablesSesion.Instancia.getConn, id)
                Return _lst_PropiedadProducto_stk
            End Get
            Set(value As List(Of propiedad_producto_stk))
                _lst_PropiedadProducto_stk = value
            End Set
        End Property

        Public ReadOnly Property lst_CostoMaterial As List(Of costo_material)
            Get
                Return ClsDatos.Lista(Of costo_material)("SELECT * FROM costo_material WHERE producto_stk_id = @p0", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>True si la unidad esta ahora (en la base) en ese deposito.</summary>

        ''' <summary>Las unidades del producto (0 todos) que estan en ese deposito y con ese codigo, si se dan.</summary>
        Public Function FillListByProducto(producto_id As Integer, deposito_id As Integer, cod_bar As String, p4 As Integer, p5 As String) As List(Of producto_stk)
            Return ClsDatos.Lista(Of producto_stk)(SELECCION & "WHERE (@p0 = 0 OR ps.producto_id = @p0) AND (@p1 = 0 OR ps.v_deposito_id = @p1) AND (@p2 = '' OR ps.cod_bar = @p2) ORDER BY ps.id",
                                                   ClsVariablesSesion.Instancia.getConn, producto_id, deposito_id, If(cod_bar, ""))
        End Function

        Private Shared Function PorIds(sql As String, ids As List(Of Integer), conn As MySqlConnection, ParamArray extra() As Object) As List(Of producto_stk)
            If ids Is Nothing OrElse ids.Count = 0 Then Return New List(Of producto_stk)
            Dim valores = extra.ToList
            valores.AddRange(ids.Cast(Of Object))
            Return ClsDatos.Lista(Of producto_stk)(String.Format(sql, String.Join(", ", ids.Select(Function(x, i) "@p" & (extra.Length + i)))), conn, valores.ToArray)
        End Function

        Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of producto_stk)
            Return PorIds(SELECCION & "WHERE ps.id IN ({0}) ORDER BY ps.id", ids, conn)
        End Function

        ''' <summary>Las unidades de las lineas de esos remitos (de ese producto, si se da).</summary>
        Public Shared Function FillListByRemitoIds(ids As List(Of Integer), Optional producto_id As Integer = 0) As List(Of producto_stk)
            Return PorIds(SELECCION & "WHERE ps.id IN (SELECT rl.producto_stk_id FROM remito_linea rl WHERE rl.remito_id IN ({0})) AND (@p0 = 0 OR ps.producto_id = @p0) ORDER BY ps.id",
                          ids, ClsVariablesSesion.Instancia.getConn, producto_id)
        End Function

        ''' <summary>La ultima unidad (la de mayor id) de cada uno de esos productos.</summary>
        Public Shared Function BuscarUltimosProductoStockByIds(producto_ids As List(Of Integer)) As List(Of producto_stk)
            Return PorIds(SELECCION & "WHERE ps.id IN (SELECT MAX(id) FROM producto_stk WHERE producto_id IN ({0}) GROUP BY producto_id) ORDER BY ps.id",
                          producto_ids, ClsVariablesSesion.Instancia.getConn)
        End Function

        ''' <summary>Hasta cantidad unidades del producto que estan en stock en el deposito, las mas antiguas primero.</summary>
        Public Shared Function BuscarListaProductoEnStockDeposito(producto_id As Integer, deposito_id As Integer, cantidad As Integer) As List(Of producto_stk)
            Return ClsDatos.Lista(Of producto_stk)(SELECCION & "WHERE ps.producto_id = @p0 AND ps.v_deposito_id = @p1 ORDER BY ps.id LIMIT @p2",
                                                   ClsVariablesSesion.Instancia.getConn, producto_id, deposito_id, cantidad)
        End Function

        ''' <summary>Las unidades de un producto (y de un rubro y una descripcion, si se dan) cuyo precio se actualiza.</summary>
        Public Shared Function FillListToActualizarPrecio(rubro_id As Integer, descripcion As String, conn As MySqlConnection, producto_id As Integer) As List(Of producto_stk)
            Return ClsDatos.Lista(Of producto_stk)(SELECCION & "WHERE (@p0 = 0 OR ps.rubro_id = @p0) AND (@p1 = '' OR ps.descripcion LIKE CONCAT('%', @p1, '%')) AND (@p2 = 0 OR ps.producto_id = @p2) ORDER BY ps.id",
                                                   conn, rubro_id, If(descripcion, ""), producto_id)
        End Function

        ''' <summary>
        ''' Unidades por texto (descripcion que lo contiene, o codigo de barras, de proveedor o id
        ''' iguales), codigo de barras y de proveedor, deposito donde estan (con soloEnStock, solo las
        ''' que estan en stock) y producto; vacio o 0 no filtra. Agrupadas, una fila por producto y
        ''' deposito con cantidad = las unidades. Los demas filtros de la firma no se usan aqui.
        ''' </summary>
        Public Shared Function FillListByParameters(agrupado As Boolean, texto As String, cod_bar As String, cod_bar_proveedor As String, p5 As String, p6 As String,
                                                    p7 As Integer, p8 As Integer, deposito_id As Integer, soloEnStock As Boolean, p11 As Integer, p12 As String, p13 As Boolean,
                                                    p14 As Boolean, p15 As Object, p16 As String, producto_id As Integer, p18 As Integer, p19 As Object, p20 As Boolean,
                                                    p21 As Object, p22 As Boolean, p23 As Object, p24 As Date, p25 As Date, p26 As Boolean, p27 As Integer, p28 As Boolean,
                                                    p29 As Decimal, p30 As Object, p31 As Object) As List(Of producto_stk)
            Dim lst = ClsDatos.Lista(Of producto_stk)(SELECCION & "WHERE (@p0 = '' OR ps.descripcion LIKE CONCAT('%', @p0, '%') OR ps.cod_bar = @p0 OR ps.cod_bar_proveedor = @p0 OR ps.id = @p0)" &
                                                      " AND (@p1 = '' OR ps.cod_bar = @p1) AND (@p2 = '' OR ps.cod_bar_proveedor = @p2) AND (@p3 = 0 OR ps.v_deposito_id = @p3)" &
                                                      " AND (NOT @p4 OR ps.v_deposito_id > 0) AND (@p5 = 0 OR ps.producto_id = @p5) ORDER BY ps.id",
                                                      ClsVariablesSesion.Instancia.getConn, If(texto, ""), If(cod_bar, ""), If(cod_bar_proveedor, ""), deposito_id, soloEnStock, producto_id)
            If Not agrupado Then Return lst
            Return lst.GroupBy(Function(ps) New With {Key ps.producto_id, Key ps.v_deposito_id}).Select(Function(g)
                                                                                                             g.First.cantidad = g.Count
                                                                                                             Return g.First
                                                                                                         End Function).ToList

        End Function

        ''' <summary>Pone ese precio a todas las unidades del producto.</summary>
        Public Shared Sub UpdatePrecio(precio As Decimal, producto_id As Integer, conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("UPDATE producto_stk SET precio = @p0 WHERE producto_id = @p1", conn, trn, {precio, producto_id}).ExecuteNonQuery()
        End Sub

        Private _v_deposito_id As Integer?
        Public Property v_deposito_id As Integer
            Get
                If Not _v_deposito_id.HasValue Then _v_deposito_id = CInt(ClsDatos.Escalar("SELECT " & UBICACION & " FROM producto_stk ps WHERE ps.id = @p0", ClsVariablesSesion.Instancia.getConn, id))
                Return _v_deposito_id.Value
            End Get
            Set(value As Integer)
                _v_deposito_id = value
            End Set
        End Property

        ''' <summary>En stock en ese depósito; 0, en cualquiera.</summary>
        Public Function isStock(deposito_id As Integer) As Boolean
            Return isStock(If(deposito_id = 0, Nothing, New deposito With {.id = deposito_id}))
        End Function

        ''' <summary>El combo de su producto (uno vacío si no es combo).</summary>
        Public ReadOnly Property Combo As combo
            Get
                Return Global.modEntities.combo.FillByProducto(producto_id)
            End Get
        End Property
    End Class

End Namespace
