Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Stock valorizado: por producto (y por deposito, si se pide), las unidades en stock y lo que
    ''' valen a su costo, con la fila de totales.
    ''' </summary>
    Public Class rptStockValorizadoGarsania
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Los productos de los rubros dados (Nothing = todos) que tienen stock.</summary>
        Public Sub CargarDatos(rubros As List(Of rubro), porDeposito As Boolean)
            Dim valores As New List(Of Object)
            Dim sql = "SELECT IFNULL(r.descripcion, '') AS Rubro, p.descripcion AS Producto, " & If(porDeposito, "d.nombre AS Deposito, ", "") &
                      "SUM(" & ClsReportes.Signo & ") AS Stock, SUM(" & ClsReportes.Signo & " * ps.costo) AS Valorizado" & ClsReportes.Movimientos &
                      " LEFT JOIN rubro r ON r.id = p.rubro_id JOIN deposito d ON d.id = m.deposito_id WHERE TRUE" & ClsReportes.CondicionRubros("p.rubro_id", rubros, valores) &
                      " GROUP BY p.id" & If(porDeposito, ", d.id", "") & " HAVING Stock <> 0 ORDER BY Rubro, Producto" & If(porDeposito, ", Deposito", "")
            Dim dt = ClsReportes.Consultar(sql, valores)
            ClsReportes.AgregarTotales(dt, "Rubro", "Stock", "Valorizado")
            DataSource = dt
        End Sub

    End Class

End Namespace
