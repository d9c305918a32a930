Imports modEntities

''' <summary>
''' A client's account statement (the former version): each instalment of its documents due
''' between the dates, with what it was, what was paid and what is owed; of one document, where
''' its number is given, and of the company's points of sale, where one is chosen.
''' </summary>
Public Class rptEstadoCuentaBelvitix
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Estado de cuenta " & sesion.Empresa.razonsocial
    End Sub

    Public Sub CargarDatos(desde As Date, hasta As Date, cli As cliente, nro_factura As String, emp As empresa)
        DocumentName = "Estado de cuenta de " & cli.AyN
        Dim empresa_id = If(emp Is Nothing, 0, emp.id)
        DataSource = modReportes.ClsReportes.Consultar(
            "SELECT l.comprobante AS Comprobante, MIN(f.fecha) AS Fecha, l.cuota AS Cuota, MAX(l.cuotas) AS Cuotas, MIN(IF(l.debe > 0, l.vencimiento, NULL)) AS Vencimiento, SUM(l.debe) AS Importe," &
            " SUM(l.haber) AS Pagado, SUM(l.debe - l.haber) AS Saldo, IF(SUM(l.debe - l.haber) <= 0, 'PAGADA', IF(MIN(IF(l.debe > 0, l.vencimiento, NULL)) < CURDATE(), 'VENCIDA', 'A VENCER')) AS Estado" &
            " FROM libro_diario l LEFT JOIN factura f ON f.entidad_id = l.entidad_id AND f.nro_factura = l.comprobante LEFT JOIN sucursal s ON s.id = f.sucursal_id" &
            " WHERE l.entidad_id = @p0 AND l.cuota > 0 AND (@p1 = '' OR l.comprobante = @p1) AND (@p4 = 0 OR s.empresa_id = @p4)" &
            " GROUP BY l.comprobante, l.cuota HAVING Vencimiento BETWEEN @p2 AND @p3 ORDER BY Vencimiento, Comprobante, Cuota",
            New List(Of Object) From {cli.id, If(nro_factura, ""), desde.Date, hasta.Date, empresa_id})
    End Sub

End Class
