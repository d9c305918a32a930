Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Libro IVA ventas: una fila por comprobante de los puntos de venta dados, con el neto y el
    ''' IVA de cada alicuota en columnas (los precios incluyen el IVA) y el total.
    ''' </summary>
    Public Class RptLibroIVAVentaCross
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Los comprobantes no anulados del periodo, de la sucursal (Nothing = todas) y de esos puntos de venta.</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, sucursal As sucursal, ptosVenta As List(Of pto_vta))
            ' The list order must match @p0, @p1 and @p2 in the query: from, to, then the branch
            ' id. A missing branch becomes 0, which the (@p2 = 0 OR ...) test reads as every
            ' branch. The point-of-sale ids are handed to EnLista together with this same list.
            Dim valores As New List(Of Object) From {desde.Date, hasta.Date, If(sucursal Is Nothing, 0, sucursal.id)}
            ' Grouping by f.id and l.iva gives one row per invoice and VAT rate, with the line
            ' amounts summed and VAT included. Lines with neither a product nor a service are left
            ' out.
            Dim sql = "SELECT f.id, f.fecha, pv.nro, CONCAT(f.tipo_factura, ' ', f.tipo) AS comprobante, f.nro_factura, CONCAT_WS(', ', NULLIF(e.apellido, ''), NULLIF(e.nombre, '')) AS cliente," &
                      " IF(e.cuil <> '', e.cuil, e.nro_documento) AS cuit, l.iva, SUM" & ClsReportes.ImporteLinea & " AS total" &
                      " FROM factura f JOIN pto_vta pv ON pv.id = f.pto_vta_id JOIN entidad e ON e.id = f.entidad_id JOIN factura_linea l ON l.factura_id = f.id" &
                      " WHERE f.fecha BETWEEN @p0 AND @p1 AND IFNULL(f.anulado, 0) = 0 AND (@p2 = 0 OR f.sucursal_id = @p2) AND (l.producto_id > 0 OR l.servicio_id > 0)" &
                      " AND f.pto_vta_id IN (" & ClsReportes.EnLista(valores, ptosVenta.Select(Function(p) p.id)) & ") GROUP BY f.id, l.iva ORDER BY f.fecha, f.nro_factura, l.iva"
            Dim lineas = ClsReportes.Consultar(sql, valores).Rows.Cast(Of DataRow).ToList
            ' The distinct rates, sorted upward, decide the pairs of rate columns. A rate that
            ' appears on no invoice of the period gets no column.
            Dim alicuotas = lineas.Select(Function(r) CDec(r("iva"))).Distinct.OrderBy(Function(a) a).ToList
            Dim dt As New DataTable
            dt.Columns.Add("Fecha", GetType(Date))
            dt.Columns.Add("PtoVta", GetType(Integer))
            For Each col In {"Comprobante", "Numero", "Cliente", "CUIT"}
                dt.Columns.Add(col, GetType(String))
            Next
            Dim totales As New List(Of String)
            For Each a In alicuotas
                ' Names use the "0.##" format, so 21 becomes "Neto 21%" and 10.5 becomes "Neto
                ' 10.5%". The lookups for each row rebuild the same names, so both places must
                ' format alike.
                totales.AddRange({"Neto " & a.ToString("0.##") & "%", "IVA " & a.ToString("0.##") & "%"})
            Next
            totales.Add("Total")
            For Each col In totales
                dt.Columns.Add(col, GetType(Decimal))
            Next
            ' Invoice header fields come from the first row of each group. The groups follow the
            ' query's date and number order.
            For Each f In lineas.GroupBy(Function(r) CInt(r("id")))
                Dim fila = dt.Rows.Add(f.First()("fecha"), f.First()("nro"), f.First()("comprobante"), f.First()("nro_factura"), f.First()("cliente"), f.First()("cuit"))
                For Each a In alicuotas
                    ' An invoice with no line at this rate sums to 0, so it shows 0 in both
                    ' columns rather than blank.
                    Dim total = f.Where(Function(r) CDec(r("iva")) = a).Sum(Function(r) CDec(r("total")))
                    ' For example, 121 at 21% gives a net of 121 / 1.21 = 100 and VAT of 21. VAT
                    ' is taken as the remainder, so net plus VAT always equals the total.
                    Dim neto = Math.Round(total / (1 + a / 100), 2)
                    fila(dt.Columns.IndexOf("Neto " & a.ToString("0.##") & "%")) = neto
                    fila(dt.Columns.IndexOf("IVA " & a.ToString("0.##") & "%")) = total - neto
                Next
                fila("Total") = f.Sum(Function(r) CDec(r("total")))
            Next
            ClsReportes.AgregarTotales(dt, "Cliente", totales.ToArray)
            DataSource = dt
        End Sub

    End Class

End Namespace
