Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un producto en stock (una presentacion de un producto).</summary>
    Public Class producto_stk
        Public Property id As Integer
        Public Property producto_id As Integer

        Private _Producto As producto
        Public Property Producto As producto
            Get
                If _Producto Is Nothing Then
                    _Producto = New producto
                    ClsDatos.Llenar(_Producto, "SELECT * FROM producto WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, producto_id)
                End If
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                Return Producto.v_EsCombo
            End Get
        End Property

        Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of producto_stk)
            If ids.Count = 0 Then Return New List(Of producto_stk)
            Return ClsDatos.Lista(Of producto_stk)("SELECT * FROM producto_stk WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")",
                                                   conn, ids.Cast(Of Object).ToArray)
        End Function
    End Class

End Namespace
