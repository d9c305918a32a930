Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A stock movement of a unit: into (INGRESO) or out of (EGRESO) a depot, by a sale, a return, a transfer...</summary>
    Public Class movimiento
        Public Property id As Integer
        Public Property fechahora As DateTime
        Public Property movimiento_estado_id As Integer
        Public Property producto_stk_id As Integer
        Public Property deposito_id As Integer
        Public Property usuario_id As Integer
        Public Property factura_id As Integer
        Public Property remito_id As Integer
        Public Property prefactura_id As Integer
        Public Property propio As Boolean
        Public Property estado As String = ""
        Public Property EstadoFila As String = ""

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("movimiento", id, conn, trn)
        End Sub

        ''' <summary>INGRESO or EGRESO, as read with the unit's movements.</summary>
        Public Property tipo_estado As String = ""

        '''<summary>Inserts it, with its kind's estado (INGRESO or EGRESO) where the kind has one, at the server's time if it has none.</summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            If fechahora = DateTime.MinValue Then fechahora = CDate(ClsDatos.Comando("SELECT NOW()", conn, trn, {}).ExecuteScalar())
            Dim tipo = CStr(If(ClsDatos.Escalar("SELECT tipo FROM movimiento_estado WHERE id = @p0", conn, movimiento_estado_id), ""))
            If tipo <> "" Then estado = tipo
            id = ClsDatos.Insertar(Me, "movimiento", conn, trn)
            Return id
        End Function

        Public Function Clone() As movimiento
            Return DirectCast(MemberwiseClone(), movimiento)
        End Function

        ''' <summary>Moves it one second later, so that it follows a movement made at the same time.</summary>
        Public Sub IncrementarSegundos(conn As MySqlConnection, trn As MySqlTransaction)
            fechahora = fechahora.AddSeconds(1)
            ClsDatos.Ejecutar("UPDATE movimiento SET fechahora = @p0 WHERE id = @p1", conn, trn, fechahora, id)
        End Sub

        Private _Factura As factura
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then _Factura = ClsDatos.PorId(Of factura)("factura", factura_id)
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
