Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un comprobante de venta (factura, nota de credito, prefactura) de una entidad.</summary>
    Public Class factura
        Public Property id As Integer
        Public Property nro_factura As String = ""
        Public Property tipo As String = ""
        Public Property tipo_factura As String = ""
        Public Property fecha As Date
        Public Property entidad_id As Integer
        Public Property usuario_id As Integer
        Public Property sucursal_id As Integer
        Public Property pto_vta_id As Integer
        ''' <summary>El proceso que asento el comprobante.</summary>
        Public Property proceso_id As Integer
        Public Property conciliado As Boolean
        Public Property anulado As Boolean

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

        Private _lst_Pago As List(Of pago)
        Public Property lst_Pago As List(Of pago)
            Get
                If _lst_Pago Is Nothing Then
                    _lst_Pago = ClsDatos.Lista(Of pago)("SELECT * FROM pago WHERE factura_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_Pago
            End Get
            Set(value As List(Of pago))
                _lst_Pago = value
            End Set
        End Property

        ''' <summary>El vendedor: el usuario que registro el comprobante.</summary>
        Public ReadOnly Property UsuarioNombre As String
            Get
                Dim u As New usuario
                u.FillByusuario(usuario_id, ClsVariablesSesion.Instancia.getConn)
                Return u.ApeyNom
            End Get
        End Property

        Public Sub FillByfactura(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM factura WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>Llena con el comprobante que asento el proceso.</summary>
        Public Sub FillFacturaByProceso(proceso_id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM factura WHERE proceso_id = @p0 ORDER BY id", conn, proceso_id)
        End Sub

        Public Shared Function FillListByProcesoIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of factura)
            If ids.Count = 0 Then Return New List(Of factura)
            Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE proceso_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                              conn, ids.Cast(Of Object).ToArray)
        End Function

        Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of factura)
            If ids Is Nothing OrElse ids.Count = 0 Then Return New List(Of factura)
            Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")",
                                              conn, ids.Select(Function(x) CObj(x)).ToArray)
        End Function

        ''' <summary>
        ''' Comprobantes por numero (exacto o que contiene), fechas (MinValue o Nothing no filtran),
        ''' entidad, tipo de entidad ("CLIENTE"), usuario, y conciliado ("AMBOS" no filtra; si no,
        ''' el indicado). Los demas filtros de la firma no se usan aqui.
        ''' </summary>
        Public Shared Function FillListByParameters(conn As MySqlConnection, Optional nro_factura As String = "", Optional desde As Date = Nothing, Optional hasta As Date = Nothing,
                                                    Optional entidad_id As Integer = 0, Optional conciliado As Boolean = False, Optional tipoEntidad As String = "",
                                                    Optional usuario_id As Integer = 0, Optional conciliacion As String = "", Optional nroExacto As Boolean = False,
                                                    Optional pventa_id As Integer = 0, Optional p12 As Object = Nothing, Optional p13 As Object = Nothing,
                                                    Optional p14 As Object = Nothing, Optional p15 As Object = Nothing, Optional p16 As Object = Nothing,
                                                    Optional p17 As Object = Nothing, Optional p18 As Object = Nothing, Optional p19 As Object = Nothing,
                                                    Optional p20 As Object = Nothing, Optional p21 As Object = Nothing, Optional p22 As Object = Nothing,
                                                    Optional p23 As Object = Nothing, Optional p24 As Object = Nothing, Optional p25 As Object = Nothing,
                                                    Optional p26 As Object = Nothing, Optional p27 As Object = Nothing, Optional p28 As Object = Nothing) As List(Of factura)
            Dim sql = "SELECT f.* FROM factura f WHERE (@p0 = '' OR (@p1 AND f.nro_factura = @p0) OR (NOT @p1 AND f.nro_factura LIKE CONCAT('%', @p0, '%')))" &
                      " AND (@p2 IS NULL OR f.fecha >= @p2) AND (@p3 IS NULL OR f.fecha <= @p3) AND (@p4 = 0 OR f.entidad_id = @p4)" &
                      " AND (@p5 <> 'CLIENTE' OR EXISTS (SELECT 1 FROM cliente c WHERE c.entidad_id = f.entidad_id))" &
                      " AND (@p6 = 0 OR f.usuario_id = @p6) AND (@p7 = 'AMBOS' OR f.conciliado = @p8) AND (@p9 = 0 OR f.pto_vta_id = @p9) ORDER BY f.fecha, f.id"
            Return ClsDatos.Lista(Of factura)(sql, conn, If(nro_factura, ""), nroExacto, If(desde = Date.MinValue, Nothing, CObj(desde)), If(hasta = Date.MinValue, Nothing, CObj(hasta)),
                                              entidad_id, If(tipoEntidad, ""), usuario_id, If(conciliacion, ""), conciliado, pventa_id)
        End Function

        ' Issue 9 (exportacion a la aplicacion movil): las cuotas del comprobante, su estado y sus cobros.

        Private _Proceso As proceso
        ''' <summary>El proceso que asento el comprobante.</summary>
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

        Private _lst_RendicionProceso As List(Of rendicion_proceso)
        ''' <summary>Las respuestas de los bancos para el comprobante.</summary>
        Public Property lst_RendicionProceso As List(Of rendicion_proceso)
            Get
                If _lst_RendicionProceso Is Nothing Then _lst_RendicionProceso = rendicion_proceso.FillListByProcesoIds(New List(Of Integer) From {id})
                Return _lst_RendicionProceso
            End Get
            Set(value As List(Of rendicion_proceso))
                _lst_RendicionProceso = value
            End Set
        End Property

        ' Las cuotas del comprobante: sus lineas en el libro diario (entidad y numero de comprobante),
        ' una fila por cuota con lo cargado, lo cobrado y el vencimiento.
        Private Function Cuotas() As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)("SELECT cuota, MAX(cuotas) AS cuotas, SUM(debe) AS debe, SUM(haber) AS haber, SUM(debe - haber) AS saldo," &
                                                   " MIN(IF(debe > 0, vencimiento, NULL)) AS vencimiento FROM libro_diario WHERE entidad_id = @p0 AND comprobante = @p1" &
                                                   " AND cuota > 0 GROUP BY cuota ORDER BY cuota", ClsVariablesSesion.Instancia.getConn, entidad_id, nro_factura)
        End Function

        ''' <summary>Lo que el cliente aun debe del comprobante en su cuenta corriente.</summary>
        Public ReadOnly Property VSaldoFacturaClienteCtaCte As Decimal
            Get
                Return Cuotas.Sum(Function(c) c.saldo)
            End Get
        End Property

        ''' <summary>ANULADA; FINALIZADA (nada que cobrar); MOROSO (una cuota vencida impaga); si no, VIGENTE.</summary>
        Public ReadOnly Property v_Estado As String
            Get
                If anulado Then Return "ANULADA"
                Dim lst = Cuotas()
                If lst.Sum(Function(c) c.saldo) <= 0 Then Return "FINALIZADA"
                If lst.Any(Function(c) c.saldo > 0 AndAlso c.vencimiento < ClsMain.FechaHoy) Then Return "MOROSO"
                Return "VIGENTE"
            End Get
        End Property

        ''' <summary>La forma de pago del primer pago; vacio si no tiene.</summary>
        Public ReadOnly Property v_NombreFormaPago As String
            Get
                Dim p = lst_Pago.FirstOrDefault
                Return If(p Is Nothing OrElse p.Forma_pago Is Nothing, "", p.Forma_pago.nombre)
            End Get
        End Property

        Public ReadOnly Property v_CantidadCuotasPagadas As Integer
            Get
                Return Cuotas.Where(Function(c) c.saldo <= 0).Count
            End Get
        End Property

        Public ReadOnly Property v_NroCuotas As Integer
            Get
                Return Cuotas.Select(Function(c) c.cuotas).DefaultIfEmpty(0).Max
            End Get
        End Property

        ''' <summary>El importe de una cuota (el de la primera).</summary>
        Public ReadOnly Property v_CuotaImporte As Decimal
            Get
                Return Cuotas.Select(Function(c) c.debe).FirstOrDefault
            End Get
        End Property

        ''' <summary>El ultimo cobro de una cuota (aaaa-mm-dd); "1900-01-01" si no hubo.</summary>
        Public ReadOnly Property v_UltCobro As String
            Get
                Return New libro_diario With {.entidad_id = entidad_id, .comprobante = nro_factura}.vUltCobro.ToString("yyyy-MM-dd")
            End Get
        End Property

        ''' <summary>La ultima liquidacion de un banco (aaaa-mm-dd); vacio si no hubo.</summary>
        Public ReadOnly Property v_UltLiquidacion As String
            Get
                Dim r = lst_RendicionProceso.OrderBy(Function(x) x.fecha_rendicion).LastOrDefault
                Return If(r Is Nothing, "", r.fecha_rendicion.ToString("yyyy-MM-dd"))
            End Get
        End Property

        ''' <summary>La respuesta del banco en la ultima liquidacion; vacio si no hubo.</summary>
        Public ReadOnly Property v_RendicionRespuesta As String
            Get
                Dim r = lst_RendicionProceso.OrderBy(Function(x) x.fecha_rendicion).ThenBy(Function(x) x.id).LastOrDefault
                Return If(r Is Nothing, "", r.respuesta)
            End Get
        End Property

        ''' <summary>El vendedor (el usuario que registro el comprobante).</summary>
        Public ReadOnly Property v_ApeyNom As String
            Get
                Return UsuarioNombre
            End Get
        End Property

        ''' <summary>
        ''' Los comprobantes no anulados con saldo en cuenta corriente que no estan entre los dados
        ''' (los que ya tiene la aplicacion movil).
        ''' </summary>
        Public Shared Function GetFacturasNotInBdMovil(ids As List(Of Integer)) As List(Of factura)
            Dim sql = "SELECT f.* FROM factura f WHERE IFNULL(f.anulado, 0) = 0 AND (SELECT SUM(l.debe - l.haber) FROM libro_diario l" &
                      " WHERE l.entidad_id = f.entidad_id AND l.comprobante = f.nro_factura AND l.cuota > 0) > 0"
            If ids.Count > 0 Then sql &= " AND f.id NOT IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")"
            Return ClsDatos.Lista(Of factura)(sql & " ORDER BY f.id", ClsVariablesSesion.Instancia.getConn, ids.Cast(Of Object).ToArray)
        End Function
        ' Vendedores y proveedores
        ''' <summary>"N" para un comprobante nuevo.</summary>
        Public Property EstadoFila As String = ""

        Private _lst_FacturaLinea As List(Of factura_linea)
        Public Property lst_FacturaLinea As List(Of factura_linea)
            Get
                If _lst_FacturaLinea Is Nothing Then
                    _lst_FacturaLinea = factura_linea.FillListByFacturaIDS(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _lst_FacturaLinea
            End Get
            Set(value As List(Of factura_linea))
                _lst_FacturaLinea = value
            End Set
        End Property

        ''' <summary>La suma de las lineas: cantidad por precio, menos la bonificacion.</summary>
        Public ReadOnly Property v_TotalFactura As Decimal
            Get
                Return lst_FacturaLinea.Sum(Function(l) l.cantidad * l.precio - l.bonificacion)
            End Get
        End Property

        ''' <summary>El numero que sigue al ultimo de los comprobantes de la entidad de este tipo (la parte tras el guion).</summary>
        Public Function ReturnLastNroEntidad() As Integer
            Return CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(CAST(SUBSTRING_INDEX(nro_factura, '-', -1) AS UNSIGNED)), 0) + 1 FROM factura WHERE entidad_id = @p0 AND tipo_factura = @p1",
                                         ClsVariablesSesion.Instancia.getConn, entidad_id, tipo_factura))
        End Function

        Public Shared Function FillListByEntidadTipoFactura(entidad_id As Integer, tipo_factura As String, conn As MySqlConnection) As List(Of factura)
            Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE entidad_id = @p0 AND tipo_factura = @p1 ORDER BY fecha DESC, id DESC", conn, entidad_id, tipo_factura)
        End Function
    End Class

End Namespace
