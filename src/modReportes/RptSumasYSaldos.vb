Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Balance de sumas y saldos: por cuenta, el saldo anterior al periodo (si se arrastra), lo
    ''' sumado al debe y al haber en el periodo y el saldo, con la fila de totales.
    ''' </summary>
    Public Class RptSumasYSaldos
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>
        ''' Las cuentas dadas (Nothing = todas), con las lineas conciliadas, no conciliadas o ambas,
        ''' de la sucursal (Nothing = todas); las cuentas sin lineas, solo si se piden.
        ''' </summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, cuentas As List(Of cuenta), conSaldoArrastre As Boolean, conciliado As String,
                               sucursal As sucursal, conCuentasSinMovimientos As Boolean)
            Dim valores As New List(Of Object)
            Dim lineas = ClsReportes.LineasLibroDiario(desde, hasta, conSaldoArrastre, conciliado, sucursal, valores)
            valores.Add(conCuentasSinMovimientos)
            Dim sql = "SELECT c.codigo AS Cuenta, c.descripcion AS Descripcion, IFNULL(SUM(IF(m.fecha < @p0, m.debe - m.haber, 0)), 0) AS SaldoAnterior," &
                      " IFNULL(SUM(IF(m.fecha >= @p0, m.debe, 0)), 0) AS Debe, IFNULL(SUM(IF(m.fecha >= @p0, m.haber, 0)), 0) AS Haber, IFNULL(SUM(m.debe - m.haber), 0) AS Saldo" &
                      " FROM cuenta c LEFT JOIN (" & lineas & ") m ON m.cuenta_id = c.id WHERE TRUE" & ClsReportes.CondicionCuentas("c.id", cuentas, valores) &
                      " GROUP BY c.id HAVING @p4 OR COUNT(m.id) > 0 ORDER BY c.codigo"
            Dim dt = ClsReportes.Consultar(sql, valores)
            ClsReportes.AgregarTotales(dt, "Descripcion", "SaldoAnterior", "Debe", "Haber", "Saldo")
            DataSource = dt
        End Sub

    End Class

End Namespace
