Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Movimientos de un producto: cada movimiento de stock del periodo, en orden, con su deposito,
    ''' su estado, la unidad, el comprobante que lo causo y el usuario; +1 los ingresos y -1 los
    ''' egresos.
    ''' </summary>
    Public Class rptMovimientosProductos
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Los movimientos del producto en el periodo, en el deposito dado (Nothing o id 0 = todos).</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, producto As producto, deposito As deposito)
            Dim valores As New List(Of Object)
            Dim sql = "SELECT m.fechahora AS Fecha, p.descripcion AS Producto, d.nombre AS Deposito, me.nombre AS Movimiento, " & ClsReportes.Signo & " AS Cantidad," &
                      " ps.id AS Unidad, ps.cod_bar AS CodBar, COALESCE(f.nro_factura, rm.num_remito, pf.nro_prefactura, '') AS Comprobante," &
                      " IFNULL(CONCAT_WS(', ', u.apellido, u.nombre), '') AS Usuario" & ClsReportes.MovimientosDelPeriodo(desde, hasta, producto, deposito, valores) &
                      " LEFT JOIN factura f ON f.id = m.factura_id LEFT JOIN remito rm ON rm.id = m.remito_id LEFT JOIN prefactura pf ON pf.id = m.prefactura_id" &
                      " LEFT JOIN usuario u ON u.id = m.usuario_id" & ClsReportes.CondicionMovimientosDelPeriodo & " ORDER BY m.fechahora, m.id"
            DataSource = ClsReportes.Consultar(sql, valores)
        End Sub

    End Class

End Namespace
