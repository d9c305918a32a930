Imports modEntities

Namespace Global.modStock

    ''' <summary>Busquedas de unidades de stock para las pantallas que las agregan a una lista.</summary>
    Public Class ClsProductoStkExt

        Private _Producto_Stk As producto_stk
        ''' <summary>La unidad encontrada por su id (una vacia, id 0, si no se encontro).</summary>
        Public ReadOnly Property Producto_Stk As producto_stk
            Get
                If _Producto_Stk Is Nothing Then _Producto_Stk = New producto_stk
                Return _Producto_Stk
            End Get
        End Property

        ''' <summary>Las unidades con ese codigo de barras que encontro la ultima busqueda.</summary>
        Public Property ProductosStk_Buscados As New List(Of producto_stk)

        ''' <summary>
        ''' Busca la unidad con ese id que esta en stock en el deposito y no esta ya en la lista; si
        ''' no la hay, deja en ProductosStk_Buscados las del deposito con ese codigo de barras que no
        ''' estan en la lista. Los demas parametros de la firma no se usan aqui.
        ''' </summary>
        Public Sub BuscarProductoStk(texto As String, lstAgregados As List(Of producto_stk), deposito As deposito, p4 As Boolean, p5 As Object)
            Dim enLista = Function(ps As producto_stk) lstAgregados IsNot Nothing AndAlso lstAgregados.Exists(Function(x) x.id = ps.id)
            Dim id As Integer
            Integer.TryParse(texto, id)
            _Producto_Stk = producto_stk.FillListByIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn).
                            Find(Function(ps) ps.v_deposito_id = deposito.id AndAlso Not enLista(ps))
            ProductosStk_Buscados = New List(Of producto_stk)
            If _Producto_Stk Is Nothing Then
                ProductosStk_Buscados = New producto_stk().FillListByProducto(0, deposito.id, texto, 0, "").FindAll(Function(ps) Not enLista(ps))
            End If
        End Sub

        ''' <summary>Las unidades del producto que estan en stock en el deposito.</summary>
        Public Function getStockActualProducto(producto_id As Integer, deposito_id As Integer) As List(Of producto_stk)
            If deposito_id = 0 Then Return New List(Of producto_stk)
            Return New producto_stk().FillListByProducto(producto_id, deposito_id, "", 0, "")
        End Function

    End Class

End Namespace
