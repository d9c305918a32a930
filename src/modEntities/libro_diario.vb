Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una linea del libro diario. Las cuotas de una venta son lineas al debe en la cuenta
    ''' corriente del convenio, con el numero de comprobante y la cuota; sus cobros, lineas al
    ''' haber con el mismo comprobante y cuota.
    ''' </summary>
    Public Class libro_diario
        Public Property id As Integer
        Public Property proceso_id As Integer
        Public Property entidad_id As Integer
        Public Property cuenta_id As Integer
        Public Property debe As Decimal
        Public Property haber As Decimal
        Public Property comprobante As String = ""
        Public Property cuota As Integer
        Public Property cuotas As Integer
        Public Property vencimiento As Date
        Public Property moneda_id As Integer
        Public Property sucursal_id As Integer
        Public Property conciliado As Boolean
        Public Property reg_real As Integer
        Public Property factura_id As Integer
        Public Property forma_pago_id As Integer
        ''' <summary>En las cuotas leidas por saldo: lo que falta cobrar.</summary>
        Public Property saldo As Decimal
        ''' <summary>En las cuotas: la fecha en que quedo cancelada; Nothing si debe.</summary>
        Public Property Fecha_pago As Date?

        Private _Cuenta As cuenta
        Public Property Cuenta As cuenta
            Get
                If _Cuenta Is Nothing Then
                    _Cuenta = New cuenta
                    _Cuenta.FillBycuenta(cuenta_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cuenta
            End Get
            Set(value As cuenta)
                _Cuenta = value
            End Set
        End Property

        ''' <summary>Inserta las lineas de un asiento.</summary>
        Public Shared Sub AsientoContable(lineas As List(Of libro_diario), conn As MySqlConnection, trn As MySqlTransaction)
            For Each l In lineas
                l.id = ClsDatos.Insertar(l, "libro_diario", conn, trn)
            Next
        End Sub

        ' Las cuotas de una entidad: una fila por cuenta, comprobante y cuota, con lo cargado al
        ' debe, lo cobrado al haber y los datos de la linea que la origino.
        Private Const SqlCuotas As String =
            "SELECT l.entidad_id, l.cuenta_id, l.comprobante, l.cuota, MAX(l.cuotas) AS cuotas, MIN(l.vencimiento) AS vencimiento," &
            " SUM(l.debe) AS debe, SUM(l.haber) AS haber, SUM(l.debe - l.haber) AS saldo, MAX(l.moneda_id) AS moneda_id, MAX(l.sucursal_id) AS sucursal_id," &
            " MAX(l.conciliado) AS conciliado, MAX(l.factura_id) AS factura_id, MAX(l.forma_pago_id) AS forma_pago_id," &
            " IF(SUM(l.debe - l.haber) <= 0, MAX(p.fechahora), NULL) AS Fecha_pago" &
            " FROM libro_diario l LEFT JOIN proceso p ON p.id = l.proceso_id WHERE l.entidad_id = @p0"

        ''' <summary>
        ''' Las cuotas del cliente, del comprobante si se da, en las sucursales dadas (todas si
        ''' no se dan), con vencimiento hasta la fecha si se da; con soloAdeudadas, solo las que
        ''' tienen saldo.
        ''' </summary>
        Public Shared Function FillListByCuotasCliente(conn As MySqlConnection, entidad_id As Integer, hasta As Date?, soloAdeudadas As Boolean,
                                                       comprobante As String, sucursales As List(Of sucursal)) As List(Of libro_diario)
            Dim valores As New List(Of Object) From {entidad_id, If(comprobante, ""), If(hasta.HasValue, CObj(hasta.Value), Nothing)}
            Dim sql = SqlCuotas & " AND (@p1 = '' OR l.comprobante = @p1) AND (@p2 IS NULL OR l.vencimiento <= @p2)"
            If sucursales IsNot Nothing AndAlso sucursales.Count > 0 Then
                sql &= " AND l.sucursal_id IN (" & String.Join(", ", sucursales.Select(Function(s, i) "@p" & (i + 3))) & ")"
                valores.AddRange(sucursales.Select(Function(s) CObj(s.id)))
            End If
            sql &= " AND l.cuota > 0 GROUP BY l.entidad_id, l.cuenta_id, l.comprobante, l.cuota"
            If soloAdeudadas Then sql &= " HAVING saldo > 0"
            Return ClsDatos.Lista(Of libro_diario)(sql & " ORDER BY vencimiento, l.cuota", conn, valores.ToArray)
        End Function

        ''' <summary>
        ''' Las cuotas que el cliente adeuda en esas cuentas con vencimiento hasta la fecha, en
        ''' el orden dado: primero las cuentas listadas, en ese orden, y despues las columnas.
        ''' </summary>
        Public Shared Function FillSaldosClienteAlFechaCuentas(cliente As entidad, fecha As Date, cuentas As String, orden As String) As List(Of libro_diario)
            Dim ctas = cuentas.Split(","c).Select(Function(c) CObj(CInt(c))).ToList
            Dim partes = orden.Split(","c).Select(Function(p) p.Trim).ToList
            Dim prioridad = partes.Where(Function(p) IsNumeric(p)).Select(Function(p) CObj(CInt(p))).ToList
            Dim columnas = partes.Where(Function(p) Not IsNumeric(p) AndAlso System.Text.RegularExpressions.Regex.IsMatch(p, "^[A-Za-z_.]+$")).ToList
            Dim valores As New List(Of Object) From {cliente.id, fecha}
            Dim marcasCtas = String.Join(", ", ctas.Select(Function(c, i) "@p" & (i + 2)))
            valores.AddRange(ctas)
            Dim marcasPrioridad = String.Join(", ", prioridad.Select(Function(c, i) "@p" & (i + 2 + ctas.Count)))
            valores.AddRange(prioridad)
            Dim sql = SqlCuotas & " AND l.vencimiento <= @p1 AND l.cuenta_id IN (" & marcasCtas & ") AND l.cuota > 0" &
                      " GROUP BY l.entidad_id, l.cuenta_id, l.comprobante, l.cuota HAVING saldo > 0 ORDER BY "
            If prioridad.Count > 0 Then sql &= "FIELD(cuenta_id, " & marcasPrioridad & ") = 0, FIELD(cuenta_id, " & marcasPrioridad & "), "
            sql &= String.Join(", ", columnas.Select(Function(c) c.Substring(c.IndexOf(".") + 1)).Concat({"cuota"}))
            Return ClsDatos.Lista(Of libro_diario)(sql, ClsVariablesSesion.Instancia.getConn, valores.ToArray)
        End Function

        ''' <summary>
        ''' Las lineas de cobro de una liquidacion bancaria que se pueden revertir: al haber, del
        ''' cliente, en la cuenta del convenio, del comprobante, con vencimiento en el rango.
        ''' </summary>
        Public Shared Function GetAsientoPagoParaProcesoRevercion(conn As MySqlConnection, entidad_id As Integer, tipo As forma_pago.TIPO_MEDIO_PAGO, cuentaConvenio As String,
                                                                  comprobante As String, desde As Date, hasta As Date) As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)("SELECT l.* FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id WHERE p.operacion = 'LIQUIDACION BANCARIA'" &
                                                   " AND l.haber > 0 AND l.cuota > 0 AND l.entidad_id = @p0 AND l.cuenta_id = @p1 AND l.comprobante = @p2 AND l.vencimiento BETWEEN @p3 AND @p4 ORDER BY l.vencimiento, l.cuota",
                                                   conn, entidad_id, CInt(cuentaConvenio), comprobante, desde.Date, hasta.Date)
        End Function

        ''' <summary>Las lineas de la cuenta con ese vencimiento.</summary>
        Public Shared Function FillListByCuentaFecha(cuenta_id As Integer, fecha As Date) As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE cuenta_id = @p0 AND vencimiento = @p1", ClsVariablesSesion.Instancia.getConn, cuenta_id, fecha.Date)
        End Function
    End Class

End Namespace
