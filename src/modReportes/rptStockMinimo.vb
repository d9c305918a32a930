Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Stock minimo: los productos de los rubros dados cuyo stock en los depositos de la sucursal
    ''' no llega a su stock minimo, con lo que falta.
    ''' </summary>
    Public Class rptStockMinimo
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        Public Sub CargarDatos(rubros As List(Of rubro), sucursal As sucursal)
            Dim valores As New List(Of Object) From {sucursal.id}
            Dim sql = "SELECT IFNULL(r.descripcion, '') AS Rubro, p.descripcion AS Producto, p.stockminimo AS Minimo, IFNULL(s.stock, 0) AS Stock, p.stockminimo - IFNULL(s.stock, 0) AS Faltante" &
                      " FROM producto p LEFT JOIN rubro r ON r.id = p.rubro_id LEFT JOIN (SELECT p.id AS producto_id, SUM(" & ClsReportes.Signo & ") AS stock" & ClsReportes.Movimientos &
                      " JOIN deposito d ON d.id = m.deposito_id WHERE d.sucursal_id = @p0 GROUP BY p.id) s ON s.producto_id = p.id" &
                      " WHERE NOT IFNULL(p.baja, 0) AND IFNULL(s.stock, 0) < p.stockminimo" & ClsReportes.CondicionRubros("p.rubro_id", rubros, valores) & " ORDER BY Rubro, Producto"
            DataSource = ClsReportes.Consultar(sql, valores)
        End Sub

    End Class

End Namespace
