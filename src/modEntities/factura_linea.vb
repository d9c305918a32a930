Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una linea de un comprobante: una unidad de stock, con cantidad, precio, bonificacion e IVA.</summary>
    Public Class factura_linea
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property producto_stk_id As Integer
        Public Property deposito_id As Integer
        Public Property promocion_linea_id As Integer
        Public Property combo_id As Integer
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property cantidad As Decimal
        Public Property precio As Decimal
        Public Property bonificacion As Decimal
        Public Property iva As Decimal

        Public ReadOnly Property v_Subtotal As Decimal
            Get
                Return cantidad * precio - bonificacion
            End Get
        End Property

        ''' <summary>El deposito de donde salio la unidad.</summary>
        Public ReadOnly Property v_DepositoProd As String
            Get
                Return If(ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = deposito_id)?.nombre, "")
            End Get
        End Property

        Private _Producto_stk As producto_stk
        Public Property Producto_stk As producto_stk
            Get
                If _Producto_stk Is Nothing Then _Producto_stk = If(producto_stk.FillListByIds(New List(Of Integer) From {producto_stk_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New producto_stk)
                Return _Producto_stk
            End Get
            Set(value As producto_stk)
                _Producto_stk = value
            End Set
        End Property

        Private _Promocion_linea As promocion_linea
        ''' <summary>La linea de promocion aplicada (una vacia si no tiene).</summary>
        Public ReadOnly Property Promocion_linea As promocion_linea
            Get
                If _Promocion_linea Is Nothing Then _Promocion_linea = If(ClsDatos.Lista(Of promocion_linea)("SELECT * FROM promocion_linea WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, promocion_linea_id).FirstOrDefault, New promocion_linea)
                Return _Promocion_linea
            End Get
        End Property

        Public Shared Function FillListByFacturaIDS(ids As List(Of Integer), conn As MySqlConnection) As List(Of factura_linea)
            If ids.Count = 0 Then Return New List(Of factura_linea)
            Return ClsDatos.Lista(Of factura_linea)("SELECT * FROM factura_linea WHERE factura_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                    conn, ids.Cast(Of Object).ToArray)
        End Function
    End Class

End Namespace
