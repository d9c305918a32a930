Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una linea de un comprobante: un producto en stock, un servicio o un gasto (gasto_tipo_id),
    ''' con cantidad, precio y bonificacion.
    ''' </summary>
    Public Class factura_linea
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property producto_stk_id As Integer
        Public Property servicio_id As Integer
        Public Property gasto_tipo_id As Integer
        Public Property descripcion As String = ""
        Public Property cantidad As Decimal
        Public Property precio As Decimal
        Public Property bonificacion As Decimal

        Private _Servicio As servicio
        ''' <summary>El servicio de la linea (uno vacio si es de un producto).</summary>
        Public ReadOnly Property Servicio As servicio
            Get
                If _Servicio Is Nothing Then
                    _Servicio = New servicio
                    _Servicio.FillByservicio(servicio_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Servicio
            End Get
        End Property

        Private _Producto_stk As producto_stk
        ''' <summary>El producto en stock de la linea (uno vacio si es de un servicio).</summary>
        Public Property Producto_stk As producto_stk
            Get
                If _Producto_stk Is Nothing Then
                    _Producto_stk = If(producto_stk.FillListByIds(New List(Of Integer) From {producto_stk_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New producto_stk)
                End If
                Return _Producto_stk
            End Get
            Set(value As producto_stk)
                _Producto_stk = value
            End Set
        End Property

        Public Shared Function FillListByFacturaIDS(ids As List(Of Integer), conn As MySqlConnection) As List(Of factura_linea)
            If ids.Count = 0 Then Return New List(Of factura_linea)
            Return ClsDatos.Lista(Of factura_linea)("SELECT * FROM factura_linea WHERE factura_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                    conn, ids.Cast(Of Object).ToArray)
        End Function

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "factura_linea", conn, trn)
        End Sub
    End Class

End Namespace
