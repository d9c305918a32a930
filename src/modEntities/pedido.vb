Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un pedido de mercaderia entre sucursales, con su estado.</summary>
    Public Class pedido
        Public Property id As Integer
        Public Property fecha As DateTime
        Public Property sucursal_origen_id As Integer
        Public Property sucursal_destino_id As Integer
        Public Property estado As String = ""

        ''' <summary>Los pedidos entre esas fechas que hizo o recibe la sucursal (0 no filtra).</summary>
        Public Shared Function FillListByFiltrer(desde As DateTime, hasta As DateTime, sucursal_origen_id As Integer, sucursal_destino_id As Integer) As List(Of pedido)
            Return ClsDatos.Lista(Of pedido)("SELECT * FROM pedido WHERE DATE(fecha) BETWEEN DATE(@p0) AND DATE(@p1) AND (@p2 = 0 OR sucursal_origen_id = @p2 OR sucursal_destino_id = @p3) ORDER BY fecha, id",
                                             ClsVariablesSesion.Instancia.getConn, desde, hasta, sucursal_origen_id, sucursal_destino_id)
        End Function

        Public Sub Update(conn As MySqlConnection)
            ClsDatos.Actualizar(Me, "pedido", conn, Nothing)
        End Sub
    End Class

End Namespace
