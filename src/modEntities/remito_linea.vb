Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una linea de un remito: una unidad de stock (cantidad 1) o una cantidad de un producto, de un deposito a otro.</summary>
    Public Class remito_linea
        ''' <summary>
        ''' Set by Insert from the value that ClsDatos.Insertar returns.
        ''' </summary>
        Public Property id As Integer
        Public Property remito_id As Integer
        Public Property producto_id As Integer
        ''' <summary>
        ''' This is not among the columns that FillListByRemitoIdsAgrupado selects, so grouped rows
        ''' do not carry a stock unit.
        ''' </summary>
        Public Property producto_stk_id As Integer
        Public Property deposito_origen_id As Integer
        Public Property deposito_destino_id As Integer
        ''' <summary>
        ''' In rows from FillListByRemitoIdsAgrupado this is the SUM over the grouped lines. For
        ''' example, two lines of product 3 from depot 1 to depot 2 with cantidad 1 each become one
        ''' row with cantidad 2.
        ''' </summary>
        Public Property cantidad As Decimal
        Public Property descripcion As String = ""

        ''' <summary>
        ''' Searches the cached deposit list. An unknown id gives a blank New deposito rather than
        ''' Nothing, so the getters below cache it and do not search again.
        ''' </summary>
        Private Function Deposito(deposito_id As Integer) As deposito
            Return If(ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = deposito_id), New deposito)
        End Function

        Private _Remito As remito
        Public Property Remito As remito
            Get
                ' Loaded on first read by remito_id over the session connection. A missing remito
                ' gives a blank remito, which is cached. Assigning Remito beforehand avoids one
                ' query per line when many lines share a remito.
                If _Remito Is Nothing Then _Remito = If(remito.FillListByIds(New List(Of Integer) From {remito_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New remito)
                Return _Remito
            End Get
            Set(value As remito)
                _Remito = value
            End Set
        End Property

        Private _Producto_Stk As producto_stk
        Public Property Producto_Stk As producto_stk
            Get
                ' Same lazy pattern as Remito: a single lookup by producto_stk_id, with a blank
                ' producto_stk when no row comes back.
                If _Producto_Stk Is Nothing Then _Producto_Stk = If(producto_stk.FillListByIds(New List(Of Integer) From {producto_stk_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New producto_stk)
                Return _Producto_Stk
            End Get
            Set(value As producto_stk)
                _Producto_Stk = value
            End Set
        End Property

        Private _Deposito_Origen As deposito
        Public Property Deposito_Origen As deposito
            Get
                ' Cached on first read, so changing deposito_origen_id later does not change what
                ' this returns until the property is set.
                If _Deposito_Origen Is Nothing Then _Deposito_Origen = Deposito(deposito_origen_id)
                Return _Deposito_Origen
            End Get
            Set(value As deposito)
                _Deposito_Origen = value
            End Set
        End Property

        Private _Deposito_Destino As deposito
        Public Property Deposito_Destino As deposito
            Get
                ' Cached like Deposito_Origen, so a later change to deposito_destino_id is not
                ' reflected.
                If _Deposito_Destino Is Nothing Then _Deposito_Destino = Deposito(deposito_destino_id)
                Return _Deposito_Destino
            End Get
            Set(value As deposito)
                _Deposito_Destino = value
            End Set
        End Property

        Public Shared Function FillListByRemitoIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of remito_linea)
            If ids.Count = 0 Then Return New List(Of remito_linea)
            Return ClsDatos.Lista(Of remito_linea)("SELECT * FROM remito_linea WHERE remito_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY remito_id, id",
                                                   conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>Las lineas de esos remitos sumadas por producto y depositos (sin unidad de stock).</summary>
        Public Shared Function FillListByRemitoIdsAgrupado(ids As List(Of Integer)) As List(Of remito_linea)
            ' Same placeholder building, but on the session connection. MIN(descripcion) picks the
            ' alphabetically smallest text when grouped lines differ, and rows within a remito are
            ' sorted by that text.
            If ids.Count = 0 Then Return New List(Of remito_linea)
            Return ClsDatos.Lista(Of remito_linea)("SELECT remito_id, producto_id, deposito_origen_id, deposito_destino_id, SUM(cantidad) AS cantidad, MIN(descripcion) AS descripcion " &
                                                   "FROM remito_linea WHERE remito_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") " &
                                                   "GROUP BY remito_id, producto_id, deposito_origen_id, deposito_destino_id ORDER BY remito_id, descripcion",
                                                   ClsVariablesSesion.Instancia.getConn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>
        ''' Runs inside the caller's connection and transaction, and stores the new id on the
        ''' instance as well as returning it.
        ''' </summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "remito_linea", conn, trn)
            Return id
        End Function

        ''' <summary>La línea de factura que entrega (0 si no entrega una venta).</summary>
        Public Property factura_linea_id As Integer

        ''' <summary>
        ''' Reading this triggers the lazy Remito load.
        ''' </summary>
        Public ReadOnly Property vEstaAnulada As Boolean
            Get
                Return Remito.anulado
            End Get
        End Property
    End Class

End Namespace
