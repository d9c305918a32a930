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

        ''' <summary>Lo que queda por cobrar de la linea (o de la cuota, en las leidas por saldo).</summary>
        Public ReadOnly Property v_Importe As Decimal
            Get
                Return debe - haber
            End Get
        End Property

        Public ReadOnly Property cuota_cuotas As String
            Get
                Return cuota & "/" & cuotas
            End Get
        End Property

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                If _Entidad Is Nothing Then
                    _Entidad = New entidad
                    _Entidad.FillByEntidad(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Private _Proceso As proceso
        Public Property Proceso As proceso
            Get
                If _Proceso Is Nothing Then
                    _Proceso = New proceso
                    _Proceso.FillByproceso(proceso_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Proceso
            End Get
            Set(value As proceso)
                _Proceso = value
            End Set
        End Property

        Public ReadOnly Property vClienteAyN As String
            Get
                Return Entidad.AyN
            End Get
        End Property

        Public ReadOnly Property vLocalidad As String
            Get
                Return Entidad.vLocalidad
            End Get
        End Property

        ''' <summary>La primera categoria del cliente; vacio si no tiene.</summary>
        Public ReadOnly Property v_PrimerCategoriaCliente As String
            Get
                Dim cat = Entidad.Cliente.lst_ClienteClienteCat.FirstOrDefault
                Return If(cat Is Nothing, "", cat.Cliente_categoria.categoria)
            End Get
        End Property

        Public ReadOnly Property Cuenta_Descripcion As String
            Get
                Return Cuenta.descripcion
            End Get
        End Property

        ''' <summary>
        ''' La fecha del ultimo cobro del comprobante (lineas al haber de sus cuotas); 1/1/1900
        ''' si nunca se cobro.
        ''' </summary>
        Public ReadOnly Property vUltCobro As Date
            Get
                Dim f = ClsDatos.Escalar("SELECT MAX(p.fechahora) FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id" &
                                         " WHERE l.entidad_id = @p0 AND l.comprobante = @p1 AND l.cuota > 0 AND l.haber > 0",
                                         ClsVariablesSesion.Instancia.getConn, entidad_id, comprobante)
                Return If(IsDBNull(f), #1/1/1900#, CDate(f).Date)
            End Get
        End Property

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

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "libro_diario", conn, trn)
        End Sub

        ''' <summary>Inserta las lineas de un asiento.</summary>
        Public Shared Sub AsientoContable(lineas As List(Of libro_diario), conn As MySqlConnection, trn As MySqlTransaction)
            For Each l In lineas
                l.id = ClsDatos.Insertar(l, "libro_diario", conn, trn)
            Next
        End Sub

        ' Las cuotas de una entidad: una fila por cuenta, comprobante y cuota, con lo cargado al
        ' debe, lo cobrado al haber y los datos de la linea que la origino.
        Private Const SqlCuotas As String =
            "SELECT l.entidad_id, l.cuenta_id, l.comprobante, l.cuota, MAX(l.cuotas) AS cuotas, IFNULL(MIN(IF(l.debe > 0, l.vencimiento, NULL)), MIN(l.vencimiento)) AS vencimiento," &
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

        ''' <summary>
        ''' Las cuotas de las cuentas dadas ("id" o "id,id,..."): una fila por entidad, cuenta,
        ''' comprobante y cuota, con lo cargado al debe, lo cobrado al haber y el vencimiento y el
        ''' proceso de la linea que la origino. soloAdeudadas deja las que tienen saldo,
        ''' soloVencidas las que vencen hasta la fecha; sucursales y categorias de cliente
        ''' (Nothing = todas) filtran; las entidades dadas de baja, solo con incluirBajas.
        ''' </summary>
        Public Shared Function FillSaldoEnFechaCuentas(fecha As Date, cuentas As String, soloAdeudadas As Boolean, soloVencidas As Boolean,
                                                       sucursales As List(Of sucursal), incluirBajas As Boolean, categorias As List(Of Integer)) As List(Of libro_diario)
            Return SaldoCuotas(fecha, cuentas, soloAdeudadas, soloVencidas, sucursales, incluirBajas, categorias, False)
        End Function

        ''' <summary>
        ''' Las cuotas vencidas que se adeudaban en la fecha: como FillSaldoEnFechaCuentas,
        ''' contando solo las lineas de procesos hasta esa fecha.
        ''' </summary>
        Public Shared Function FillSaldoAFechaCuentaFechaProceso(fecha As Date, cuentas As String, incluirBajas As Boolean, categorias As List(Of Integer)) As List(Of libro_diario)
            Return SaldoCuotas(fecha, cuentas, True, True, Nothing, incluirBajas, categorias, True)
        End Function

        Private Shared Function SaldoCuotas(fecha As Date, cuentas As String, soloAdeudadas As Boolean, soloVencidas As Boolean, sucursales As List(Of sucursal),
                                            incluirBajas As Boolean, categorias As List(Of Integer), hastaFechaProceso As Boolean) As List(Of libro_diario)
            Dim valores As New List(Of Object) From {fecha.Date, incluirBajas}
            Dim marcas = Function(lst As List(Of Object)) As String
                             Dim desde = valores.Count
                             valores.AddRange(lst)
                             Return String.Join(", ", lst.Select(Function(x, i) "@p" & (desde + i)))
                         End Function
            Dim sql = "SELECT l.entidad_id, l.cuenta_id, l.comprobante, l.cuota, MAX(l.cuotas) AS cuotas, MIN(IF(l.debe > 0, l.vencimiento, NULL)) AS vencimiento," &
                      " SUM(l.debe) AS debe, SUM(l.haber) AS haber, SUM(l.debe - l.haber) AS saldo, MIN(IF(l.debe > 0, l.proceso_id, NULL)) AS proceso_id," &
                      " MAX(l.moneda_id) AS moneda_id, MAX(l.sucursal_id) AS sucursal_id, MAX(l.conciliado) AS conciliado, MAX(l.factura_id) AS factura_id," &
                      " MAX(l.forma_pago_id) AS forma_pago_id FROM libro_diario l JOIN entidad e ON e.id = l.entidad_id LEFT JOIN proceso p ON p.id = l.proceso_id" &
                      " WHERE l.cuota > 0 AND (@p1 OR NOT e.baja) AND l.cuenta_id IN (" & marcas(cuentas.Split(","c).Select(Function(c) CObj(CInt(c))).ToList) & ")"
            If hastaFechaProceso Then sql &= " AND IFNULL(p.fecha_operacion, DATE(p.fechahora)) <= @p0"
            If sucursales IsNot Nothing AndAlso sucursales.Count > 0 Then sql &= " AND l.sucursal_id IN (" & marcas(sucursales.Select(Function(s) CObj(s.id)).ToList) & ")"
            If categorias IsNot Nothing AndAlso categorias.Count > 0 Then
                sql &= " AND EXISTS (SELECT 1 FROM cliente_cliente_cat cc WHERE cc.cliente_id = l.entidad_id AND cc.cliente_categoria_id IN (" & marcas(categorias.Cast(Of Object).ToList) & "))"
            End If
            sql &= " GROUP BY l.entidad_id, l.cuenta_id, l.comprobante, l.cuota HAVING TRUE"
            If soloAdeudadas Then sql &= " AND saldo > 0"
            If soloVencidas Then sql &= " AND MIN(IF(l.debe > 0, l.vencimiento, NULL)) <= @p0"
            Return ClsDatos.Lista(Of libro_diario)(sql & " ORDER BY l.entidad_id, vencimiento, l.cuota", ClsVariablesSesion.Instancia.getConn, valores.ToArray)
        End Function

        ''' <summary>
        ''' Las lineas de esas cuentas, de la entidad (0 = todas) y del comprobante (vacio = todos;
        ''' exacto, o que lo contenga). Los demas filtros de la firma no se usan aqui.
        ''' </summary>
        Public Shared Function FillListGenerico(conn As MySqlConnection, cuentas As List(Of Integer), p3 As Object, p4 As Object, entidad_id As Integer,
                                                p6 As Object, p7 As Object, p8 As Object, p9 As Object, p10 As Object, p11 As Object, p12 As Object,
                                                p13 As Object, comprobante As String, comprobanteExacto As Boolean, p16 As Object, p17 As Object, p18 As Object) As List(Of libro_diario)
            If cuentas Is Nothing OrElse cuentas.Count = 0 Then Return New List(Of libro_diario)
            Dim valores As New List(Of Object) From {entidad_id, If(comprobante, ""), comprobanteExacto}
            valores.AddRange(cuentas.Cast(Of Object))
            Dim sql = "SELECT * FROM libro_diario WHERE (@p0 = 0 OR entidad_id = @p0)" &
                      " AND (@p1 = '' OR (@p2 AND comprobante = @p1) OR (NOT @p2 AND comprobante LIKE CONCAT('%', @p1, '%')))" &
                      " AND cuenta_id IN (" & String.Join(", ", cuentas.Select(Function(c, i) "@p" & (i + 3))) & ") ORDER BY id"
            Return ClsDatos.Lista(Of libro_diario)(sql, conn, valores.ToArray)
        End Function

        ''' <summary>Las lineas de la cuenta con ese vencimiento.</summary>
        Public Shared Function FillListByCuentaFecha(cuenta_id As Integer, fecha As Date) As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE cuenta_id = @p0 AND vencimiento = @p1", ClsVariablesSesion.Instancia.getConn, cuenta_id, fecha.Date)
        End Function

        Public ReadOnly Property vEntidadAyN As String
            Get
                Return Entidad.AyN
            End Get
        End Property

        Public ReadOnly Property vDocumento As String
            Get
                Return Entidad.nro_documento
            End Get
        End Property

        ' Vendedores y proveedores
        ''' <summary>Las lineas de la entidad en la cuenta de los procesos hasta la fecha, por fecha del proceso.</summary>
        Public Shared Function FillListByEntidadCuentaHasta(entidad_id As Integer, cuenta_id As Integer, hasta As Date, conn As MySqlConnection) As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)("SELECT l.* FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id" &
                                                   " WHERE l.entidad_id = @p0 AND l.cuenta_id = @p1 AND DATE(p.fechahora) <= @p2 ORDER BY p.fechahora, l.id",
                                                   conn, entidad_id, cuenta_id, hasta)
        End Function
        Public Sub FillBylibro_diario(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM libro_diario WHERE id = @p0", conn, id)
        End Sub

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "libro_diario", conn, trn)
        End Sub

        ''' <summary>The lines of those vouchers (of the entity, where one is given).</summary>
        Public Shared Function FillListByComprobantes(comprobantes As List(Of String), conn As MySqlConnection, Optional entidad_id As Integer = 0) As List(Of libro_diario)
            If comprobantes.Count = 0 Then Return New List(Of libro_diario)
            Dim valores As New List(Of Object) From {entidad_id}
            valores.AddRange(comprobantes)
            Return ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE (@p0 = 0 OR entidad_id = @p0) AND comprobante IN (" &
                                                   String.Join(", ", comprobantes.Select(Function(c, i) "@p" & (i + 1))) & ") ORDER BY id", conn, valores.ToArray)
        End Function

        ''' <summary>The instalment of the entity's voucher on the account, with its balance (empty list if none).</summary>
        Public Shared Function FillSaldoCuotaByComprobanteCuota(entidad_id As Integer, comprobante As String, cuenta_id As Integer, cuota As Integer) As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)(SqlCuotas & " AND l.comprobante = @p1 AND l.cuenta_id = @p2 AND l.cuota = @p3 GROUP BY l.entidad_id, l.cuenta_id, l.comprobante, l.cuota",
                                                   ClsVariablesSesion.Instancia.getConn, entidad_id, comprobante, cuenta_id, cuota)
        End Function


        ''' <summary>Lo que la línea tiene a favor (haber menos debe).</summary>
        Public ReadOnly Property v_ImporteAcreedor As Decimal
            Get
                Return haber - debe
            End Get
        End Property

        ''' <summary>El CBU de la primera cuenta bancaria de la entidad; "0" si no tiene.</summary>
        Public ReadOnly Property vCbuEntidad As String
            Get
                Dim cta = Entidad.lstEntidadCuenta.FirstOrDefault
                Return If(cta Is Nothing OrElse cta.cbu.Trim = "", "0", cta.cbu.Trim)
            End Get
        End Property

        ''' <summary>El comprobante (numero de tarjeta) del pago en cuenta corriente del primer pago de la factura; vacio si no tiene.</summary>
        Public ReadOnly Property v_PrimerPagoCtaCteComprobante As String
            Get
                Dim pg = Proceso.Factura.lst_Pago.FirstOrDefault
                Return If(pg Is Nothing OrElse pg.PagoCtaCte Is Nothing, "", pg.PagoCtaCte.comprobante)
            End Get
        End Property

        Public ReadOnly Property vTelefonos As String
            Get
                Return Entidad.v_telefonosLinea
            End Get
        End Property

        ''' <summary>El CUIL de la entidad, solo sus digitos.</summary>
        Public ReadOnly Property vCuilClienteLimpio As String
            Get
                Return entidad.LimpiarCuitODni(Entidad.cuil)
            End Get
        End Property

        Public ReadOnly Property vEntidadObservacion As String
            Get
                Return Entidad.observacion
            End Get
        End Property
    End Class

End Namespace
