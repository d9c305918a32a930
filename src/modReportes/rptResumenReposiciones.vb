Namespace Global.modReportes

    ''' <summary>
    ''' Resumen de reposiciones: lo que cada remito del periodo llevo de un deposito a otro, por
    ''' producto, con la fila de totales.
    ''' </summary>
    Public Class rptResumenReposiciones
        Inherits Telerik.Reporting.Report

        ''' <summary>Los remitos no anulados del periodo con lineas de un deposito a otro.</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date)
            Dim sql = "SELECT DATE(rm.fechahora) AS Fecha, rm.num_remito AS Remito, dor.nombre AS Origen, dde.nombre AS Destino, IFNULL(p.descripcion, rl.descripcion) AS Producto, SUM(rl.cantidad) AS Cantidad" &
                      " FROM remito rm JOIN remito_linea rl ON rl.remito_id = rm.id JOIN deposito dor ON dor.id = rl.deposito_origen_id JOIN deposito dde ON dde.id = rl.deposito_destino_id" &
                      " LEFT JOIN producto p ON p.id = rl.producto_id WHERE DATE(rm.fechahora) BETWEEN @p0 AND @p1 AND NOT IFNULL(rm.anulado, 0)" &
                      " GROUP BY rm.id, dor.id, dde.id, rl.producto_id ORDER BY Fecha, Remito, Producto"
            Dim dt = ClsReportes.Consultar(sql, New List(Of Object) From {desde.Date, hasta.Date})
            ClsReportes.AgregarTotales(dt, "Remito", "Cantidad")
            DataSource = dt
        End Sub

    End Class

End Namespace
