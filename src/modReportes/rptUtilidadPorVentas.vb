Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Utilidad de las ventas: por producto (o por rubro), lo vendido, su costo (el de cada unidad
    ''' vendida), la utilidad y su porcentaje sobre el costo, con la fila de totales.
    ''' </summary>
    Public Class rptUtilidadPorVentas
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Las ventas de productos del periodo, de los rubros dados (Nothing = todos), de la sucursal, conciliadas o no.</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, rubros As List(Of rubro), sucursal As sucursal, conciliado As String, agruparPorRubro As Boolean)
            Const venta = "SUM" & ClsReportes.ImporteLinea
            Const costo = "SUM(l.cantidad * IFNULL(ps.costo, 0))"
            Dim valores As New List(Of Object)
            Dim sql = "SELECT IFNULL(r.descripcion, '') AS Rubro, " & If(agruparPorRubro, "", "p.descripcion AS Producto, ") & "SUM(l.cantidad) AS Cantidad, " &
                      venta & " AS Venta, " & costo & " AS Costo, " & venta & " - " & costo & " AS Utilidad, ROUND(100 * (" & venta & " - " & costo & ") / NULLIF(" & costo & ", 0), 2) AS PorcUtilidad" &
                      ClsReportes.LineasVendidas(False, desde, hasta, If(sucursal Is Nothing, 0, sucursal.id), conciliado, valores) & " AND l.producto_id > 0" &
                      ClsReportes.CondicionRubros("p.rubro_id", rubros, valores) & " GROUP BY " & If(agruparPorRubro, "r.id", "p.id") & " ORDER BY Rubro" & If(agruparPorRubro, "", ", Producto")
            Dim dt = ClsReportes.Consultar(sql, valores)
            ClsReportes.AgregarTotales(dt, "Rubro", "Cantidad", "Venta", "Costo", "Utilidad")
            DataSource = dt
        End Sub

    End Class

End Namespace
