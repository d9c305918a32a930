Imports modEntities

''' <summary>
''' A client's account statement (the new version): what was charged and paid on its
''' instalments, by the date of each operation between the dates (only those vouchers, where a
''' list is given), after a row with the balance brought forward, with the running balance.
''' </summary>
Public Class rptEstCtaGarsania
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Estado de cuenta " & sesion.Empresa.razonsocial
    End Sub

    Public Sub CargarDatos(desde As Date, hasta As Date, cli As cliente, nro_factura As String, comprobantes As List(Of String))
        DocumentName = "Estado de cuenta de " & cli.AyN
        Dim valores As New List(Of Object) From {cli.id, If(nro_factura, "")}
        Dim filtro = " AND (@p1 = '' OR l.comprobante = @p1)"
        If comprobantes IsNot Nothing AndAlso comprobantes.Count > 0 Then
            filtro &= " AND l.comprobante IN (" & String.Join(", ", comprobantes.Select(Function(c, i) "@p" & (i + 2))) & ")"
            valores.AddRange(comprobantes)
        End If
        Dim dt = modReportes.ClsReportes.Consultar("SELECT DATE(p.fechahora) AS Fecha, p.operacion AS Operacion, l.comprobante AS Comprobante, l.cuota AS Cuota, l.vencimiento AS Vencimiento," &
                                                   " l.debe AS Debe, l.haber AS Haber, CAST(0 AS DECIMAL(14,2)) AS Saldo FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id" &
                                                   " WHERE l.entidad_id = @p0 AND l.cuota > 0" & filtro & " ORDER BY p.fechahora, l.id", valores)
        Dim saldo = dt.Rows.Cast(Of DataRow).Where(Function(r) CDate(r("Fecha")) < desde.Date).Sum(Function(r) CDec(r("Debe")) - CDec(r("Haber")))
        For Each r In dt.Rows.Cast(Of DataRow).Where(Function(x) CDate(x("Fecha")) < desde.Date OrElse CDate(x("Fecha")) > hasta.Date).ToList
            dt.Rows.Remove(r)
        Next
        Dim anterior = dt.NewRow
        anterior("Fecha") = desde.Date
        anterior("Operacion") = "SALDO ANTERIOR"
        anterior("Debe") = 0D
        anterior("Haber") = 0D
        anterior("Saldo") = saldo
        dt.Rows.InsertAt(anterior, 0)
        For Each r In dt.Rows.Cast(Of DataRow).Skip(1)
            saldo += CDec(r("Debe")) - CDec(r("Haber"))
            r("Saldo") = saldo
        Next
        DataSource = dt
    End Sub

End Class
