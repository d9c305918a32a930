Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Ranking de incobrables: por vendedor (el de la factura de cada cuota), la deuda de las
    ''' cuotas de cuenta corriente vencidas hace mas de los dias del parametro DIAS INCOBRABLE, de
    ''' los clientes mayoristas o de los demas; de mayor a menor deuda.
    ''' </summary>
    Public Class rptRankingIncobrablesPorVendedor
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        Public Sub CargarDatos(mayorista As Boolean)
            Dim dias = CInt(parametro.GetValor("DIAS INCOBRABLE", "90", "Dias de atraso desde los que una cuota se cuenta como incobrable"))
            Dim sql = "SELECT IFNULL(NULLIF(CONCAT_WS(', ', u.apellido, u.nombre), ''), 'SIN VENDEDOR') AS Vendedor, COUNT(DISTINCT q.entidad_id) AS Clientes, COUNT(*) AS Cuotas, SUM(q.saldo) AS Deuda" &
                      " FROM " & ClsReportes.CuotasVencidas & " LEFT JOIN factura f ON f.id = IF(q.factura_id > 0, q.factura_id," &
                      " (SELECT MIN(x.id) FROM factura x WHERE x.nro_factura = q.comprobante AND x.entidad_id = q.entidad_id)) LEFT JOIN usuario u ON u.id = f.usuario_id" &
                      " WHERE TRUE" & ClsReportes.CondicionMayorista("q.entidad_id", mayorista) & " GROUP BY f.usuario_id ORDER BY Deuda DESC, Vendedor"
            Dim dt = ClsReportes.Consultar(sql, New List(Of Object) From {ClsMain.FechaHoy.AddDays(-dias - 1)})
            dt.Columns.Add("Puesto", GetType(Integer)).SetOrdinal(0)
            For i = 0 To dt.Rows.Count - 1
                dt.Rows(i)("Puesto") = i + 1
            Next
            DataSource = dt
        End Sub

    End Class

End Namespace
