Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un movimiento de una unidad de stock: entra (INGRESO) o sale (EGRESO) de un deposito. La
    ''' unidad esta en el deposito de su ultimo movimiento (por fechahora e id) si es un INGRESO.
    ''' </summary>
    Public Class movimiento
        Public Property id As Integer
        Public Property producto_stk_id As Integer
        Public Property deposito_id As Integer
        Public Property movimiento_estado_id As Integer
        Public Property estado As String = ""
        Public Property usuario_id As Integer
        Public Property remito_id As Integer
        Public Property factura_id As Integer
        Public Property prefactura_id As Integer
        Public Property fechahora As DateTime
        Public Property propio As Boolean = True

        Private _Factura As factura
        Public Property Factura As factura
            Get
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        Private _Remito As remito
        Public Property Remito As remito
            Get
                Return _Remito
            End Get
            Set(value As remito)
                _Remito = value
            End Set
        End Property

        ''' <summary>Inserta el movimiento; sin fechahora lleva la hora del servidor.</summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            If fechahora = DateTime.MinValue Then fechahora = CDate(ClsDatos.Comando("SELECT NOW()", conn, trn, {}).ExecuteScalar())
            id = ClsDatos.Insertar(Me, "movimiento", conn, trn)
            Return id
        End Function

        ''' <summary>Lo corre un segundo mas tarde, para que quede despues del movimiento que lo precede.</summary>
        Public Sub IncrementarSegundos(conn As MySqlConnection, trn As MySqlTransaction)
            fechahora = fechahora.AddSeconds(1)
            ClsDatos.Comando("UPDATE movimiento SET fechahora = @p0 WHERE id = @p1", conn, trn, {fechahora, id}).ExecuteNonQuery()
        End Sub

        ''' <summary>
        ''' Los movimientos entre esas fechas (MinValue/MaxValue no filtran) de una sucursal, un
        ''' producto, un deposito y una unidad (0 no filtra); los demas filtros de la firma no se usan.
        ''' </summary>
        Public Shared Function FillMovimientosByFechasSucursal(conn As MySqlConnection, desde As Date, hasta As Date, sucursal_id As Integer, producto_id As Integer,
                                                               deposito_id As Integer, producto_stk_id As Integer, p8 As Boolean, p9 As Integer) As List(Of movimiento)
            Return ClsDatos.Lista(Of movimiento)("SELECT m.* FROM movimiento m JOIN producto_stk ps ON ps.id = m.producto_stk_id LEFT JOIN deposito d ON d.id = m.deposito_id " &
                                                 "WHERE m.fechahora >= @p0 AND m.fechahora <= @p1 AND (@p2 = 0 OR d.sucursal_id = @p2) AND (@p3 = 0 OR ps.producto_id = @p3) " &
                                                 "AND (@p4 = 0 OR m.deposito_id = @p4) AND (@p5 = 0 OR m.producto_stk_id = @p5) ORDER BY m.fechahora, m.id",
                                                 conn, desde, hasta, sucursal_id, producto_id, deposito_id, producto_stk_id)
        End Function
    End Class

End Namespace
