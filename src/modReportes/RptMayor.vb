Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Libro mayor: por cuenta, el saldo anterior al periodo (si se arrastra) y cada linea del
    ''' periodo en orden de fecha, con el saldo que va quedando.
    ''' </summary>
    Public Class RptMayor
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>
        ''' Las cuentas dadas (Nothing = todas), con las lineas conciliadas ("SI"), no conciliadas
        ''' ("NO") o ambas, de la sucursal (Nothing = todas); las cuentas sin lineas ni saldo, solo
        ''' si se piden.
        ''' </summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, cuentas As List(Of cuenta), conSaldoArrastre As Boolean, conciliado As String,
                               sucursal As sucursal, conCuentasSinMovimientos As Boolean)
            Dim valores As New List(Of Object)
            Dim sql = "SELECT m.*, CONCAT_WS(', ', NULLIF(e.apellido, ''), NULLIF(e.nombre, '')) AS entidad FROM (" &
                      ClsReportes.LineasLibroDiario(desde, hasta, conSaldoArrastre, conciliado, sucursal, valores) &
                      ") m LEFT JOIN entidad e ON e.id = m.entidad_id ORDER BY m.cuenta_id, m.fecha, m.id"
            Dim lineas = ClsReportes.Consultar(sql, valores).Rows.Cast(Of DataRow).ToLookup(Function(r) CInt(r("cuenta_id")))
            Dim dt As New DataTable
            For Each col In {"Cuenta", "Descripcion", "Fecha", "Comprobante", "Detalle", "Debe", "Haber", "Saldo"}
                dt.Columns.Add(col, If(col = "Fecha", GetType(Date), If(col = "Debe" OrElse col = "Haber" OrElse col = "Saldo", GetType(Decimal), GetType(String))))
            Next
            Dim todas = ClsDatos.Lista(Of cuenta)("SELECT * FROM cuenta ORDER BY codigo", Sesion.getConn)
            For Each c In todas.Where(Function(x) cuentas Is Nothing OrElse cuentas.Count = 0 OrElse cuentas.Exists(Function(s) s.id = x.id))
                Dim anteriores = lineas(c.id).Where(Function(r) CDate(r("fecha")) < desde.Date).ToList
                Dim delPeriodo = lineas(c.id).Except(anteriores).ToList
                Dim saldo = anteriores.Sum(Function(r) CDec(r("debe")) - CDec(r("haber")))
                If delPeriodo.Count = 0 AndAlso saldo = 0 AndAlso Not conCuentasSinMovimientos Then Continue For
                If conSaldoArrastre Then dt.Rows.Add(c.codigo, c.descripcion, DBNull.Value, "", "SALDO ANTERIOR", 0D, 0D, saldo)
                For Each r In delPeriodo
                    saldo += CDec(r("debe")) - CDec(r("haber"))
                    dt.Rows.Add(c.codigo, c.descripcion, r("fecha"), r("comprobante"), String.Join(" - ", {CStr(r("operacion")), CStr(If(IsDBNull(r("entidad")), "", r("entidad")))}.Where(Function(t) t <> "")),
                                r("debe"), r("haber"), saldo)
                Next
            Next
            DataSource = dt
        End Sub

    End Class

End Namespace
