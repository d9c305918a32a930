Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un control de inventario de un deposito: por producto, lo que dice el sistema y lo que se
    ''' conto, con las diferencias explicadas; registrado es el total que anota quien cuenta.
    ''' </summary>
    Public Class inventario_deposito
        Public Property id As Integer
        Public Property deposito_id As Integer
        Public Property usuario_id As Integer
        Public Property fecha As DateTime
        Public Property registrado As Decimal

        Private _Deposito As deposito
        Private ReadOnly Property Deposito As deposito
            Get
                If _Deposito Is Nothing Then _Deposito = If(ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = deposito_id), New deposito)
                Return _Deposito
            End Get
        End Property

        Public ReadOnly Property v_Deposito As String
            Get
                Return Deposito.nombre
            End Get
        End Property

        Public ReadOnly Property v_DepositoDescripcion As String
            Get
                Return Deposito.descripcion
            End Get
        End Property

        Private _lst_InventarioDepositoProducto As List(Of inventario_deposito_producto)
        Public Property lst_InventarioDepositoProducto As List(Of inventario_deposito_producto)
            Get
                If _lst_InventarioDepositoProducto Is Nothing Then
                    _lst_InventarioDepositoProducto = ClsDatos.Lista(Of inventario_deposito_producto)("SELECT * FROM inventario_deposito_producto WHERE inventario_deposito_id = @p0 AND @p0 > 0 ORDER BY id",
                                                                                                      ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_InventarioDepositoProducto
            End Get
            Set(value As List(Of inventario_deposito_producto))
                _lst_InventarioDepositoProducto = value
            End Set
        End Property

        ''' <summary>
        ''' Llena Me como un control nuevo del deposito: un producto por cada uno que tiene unidades
        ''' en stock alli, con esas unidades como lo que dice el sistema y nada contado.
        ''' </summary>
        Public Sub FillByDepositoStock(deposito_id As Integer, conn As MySqlConnection)
            id = 0
            Me.deposito_id = deposito_id
            _Deposito = Nothing
            lst_InventarioDepositoProducto = ClsDatos.Lista(Of inventario_deposito_producto)(
                "SELECT ps.producto_id, COUNT(*) AS sistema FROM producto_stk ps WHERE IFNULL((SELECT IF(m.estado = 'INGRESO', m.deposito_id, 0) FROM movimiento m " &
                "WHERE m.producto_stk_id = ps.id ORDER BY m.fechahora DESC, m.id DESC LIMIT 1), 0) = @p0 GROUP BY ps.producto_id ORDER BY ps.producto_id", conn, deposito_id)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then id = ClsDatos.Insertar(Me, "inventario_deposito", conn, trn) Else ClsDatos.Actualizar(Me, "inventario_deposito", conn, trn)
        End Sub
    End Class

End Namespace
