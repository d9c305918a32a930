Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Comisiones para revendedores: por vendedor y producto, lo vendido en el periodo de los
    ''' productos con comision de periodo REVENDEDOR, su porcentaje y la comision.
    ''' </summary>
    Public Class rptComisionParaRevendedor
        Inherits Telerik.Reporting.Report

        ' El porcentaje de la comision de periodo REVENDEDOR del producto de la linea.
        Private Const Porcentaje As String = "(SELECT MAX(cm.porcentaje) FROM comision_producto cp JOIN comision cm ON cm.id = cp.comision_id" &
                                             " WHERE cm.periodo = 'REVENDEDOR' AND cp.producto_id = l.producto_id)"

        ''' <summary>Las ventas del periodo del vendedor dado (Nothing = todos).</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, vendedor As usuario)
            Dim valores As New List(Of Object)
            Dim sql = "SELECT CONCAT_WS(', ', u.apellido, u.nombre) AS Vendedor, p.descripcion AS Producto, SUM(l.cantidad) AS Cantidad, SUM" & ClsReportes.ImporteLinea & " AS Importe," &
                      " " & Porcentaje & " AS Porcentaje, ROUND(SUM" & ClsReportes.ImporteLinea & " * " & Porcentaje & " / 100, 2) AS Comision" &
                      ClsReportes.LineasVendidas(False, desde, hasta, 0, "AMBAS", valores) & " AND u.id IS NOT NULL AND (@p3 = 0 OR c.usuario_id = @p3) AND " & Porcentaje & " IS NOT NULL" &
                      " GROUP BY u.id, p.id ORDER BY Vendedor, Producto"
            valores.Add(If(vendedor Is Nothing, 0, vendedor.id))
            Dim dt = ClsReportes.Consultar(sql, valores)
            ClsReportes.AgregarTotales(dt, "Vendedor", "Importe", "Comision")
            DataSource = dt
        End Sub

    End Class

End Namespace
