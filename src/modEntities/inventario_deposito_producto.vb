Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un producto de un control de inventario: las unidades del sistema, las contadas y sus diferencias explicadas.</summary>
    Public Class inventario_deposito_producto
        Public Property id As Integer
        Public Property inventario_deposito_id As Integer
        Public Property producto_id As Integer
        Public Property sistema As Decimal
        Public Property fisico As Decimal
        ''' <summary>"N" si se agrego en el control (no es columna).</summary>
        Public Property EstadoFila As String = ""
        Public Property InventarioDeposito As inventario_deposito

        Private _Producto As producto
        Public Property Producto As producto
            Get
                ' The product is loaded by producto_id on the first read and cached. Once cached,
                ' a later change to producto_id is not picked up unless Producto is set again.
                If _Producto Is Nothing Then
                    _Producto = New producto
                    _Producto.FillByproducto(producto_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Public ReadOnly Property v_Producto As String
            Get
                ' This reads through Producto, so the first read may query the database.
                Return Producto.vCodDesc
            End Get
        End Property

        Private _lst_InventarioDiferencia As List(Of inventario_diferencia)
        Public Property lst_InventarioDiferencia As List(Of inventario_diferencia)
            Get
                If _lst_InventarioDiferencia Is Nothing Then
                    ' "@p0 > 0" gives a row that is not yet saved (id 0) an empty list. The result
                    ' is cached until it is replaced through the setter.
                    _lst_InventarioDiferencia = ClsDatos.Lista(Of inventario_diferencia)("SELECT * FROM inventario_diferencia WHERE inventario_deposito_producto_id = @p0 AND @p0 > 0 ORDER BY id",
                                                                                        ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_InventarioDiferencia
            End Get
            Set(value As List(Of inventario_diferencia))
                ' Setting a list stops the getter from reloading. Setting Nothing makes the next
                ' read query the database again.
                _lst_InventarioDiferencia = value
            End Set
        End Property

        ''' <summary>Las diferencias, una por linea ("-2 ROTURA").</summary>
        Public ReadOnly Property v_Diferencias As String
            Get
                ' Each difference becomes its quantity with at most two decimals, a space and the
                ' motivo, and the lines are joined by CRLF. For example, -2.50 and "ROTURA" give
                ' "-2.5 ROTURA". No differences give "".
                Return String.Join(vbCrLf, lst_InventarioDiferencia.Select(Function(d) d.cantidad.ToString("0.##") & " " & d.motivo))
            End Get
        End Property

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' With id 0 the row is inserted and the returned value is kept as id, so a second call
            ' updates that row instead of inserting again.
            If id = 0 Then id = ClsDatos.Insertar(Me, "inventario_deposito_producto", conn, trn) Else ClsDatos.Actualizar(Me, "inventario_deposito_producto", conn, trn)
        End Sub
    End Class

End Namespace
