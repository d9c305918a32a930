Imports modEntities

Namespace Global.modReportes

    ''' <summary>Ventas por rubro: cantidad e importe vendidos de cada rubro (y de cada producto, si se detalla).</summary>
    Public Class rptVentasPorRubros
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Las ventas de productos del periodo, de los rubros dados (Nothing = todos), de la sucursal, conciliadas o no.</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, rubros As List(Of rubro), sucursal As sucursal, conciliado As String, detallarProductos As Boolean)
            Dim valores As New List(Of Object)
            Dim sql = "SELECT IFNULL(r.descripcion, '') AS Rubro, " & If(detallarProductos, "p.descripcion AS Producto, ", "") & "SUM(l.cantidad) AS Cantidad, SUM" & ClsReportes.ImporteLinea & " AS Importe" &
                      ClsReportes.LineasVendidas(False, desde, hasta, If(sucursal Is Nothing, 0, sucursal.id), conciliado, valores) & " AND l.producto_id > 0" &
                      ClsReportes.CondicionRubros("p.rubro_id", rubros, valores) & " GROUP BY r.id" & If(detallarProductos, ", p.id", "") & " ORDER BY Rubro" & If(detallarProductos, ", Producto", "")
            Dim dt = ClsReportes.Consultar(sql, valores)
            ClsReportes.AgregarTotales(dt, "Rubro", "Cantidad", "Importe")
            DataSource = dt
        End Sub

    End Class

End Namespace
