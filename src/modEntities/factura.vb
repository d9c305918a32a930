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
                    _lst_Pago = If(id = 0, New List(Of pago), ClsDatos.Lista(Of pago)("SELECT * FROM pago WHERE factura_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id))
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
        Public Property ticket_proforma As String = ""
        Public Property observacion As String = ""
        Public Property prefactura_id As Integer
        Public Property comunicacion_linea_id As Integer
        Public Property adicionales As String = ""
        ''' <summary>The e-invoice request sent to the tax authority and its answer.</summary>
        Public Property fe_request As String = ""
        Public Property fe_response As String = ""
        ''' <summary>"N" new, "U" changed, "D" to delete.</summary>
        Public Property EstadoFila As String = ""

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        Public Sub setAdicional(nombre As String, valor As Object)
            adicionales = ClsDatos.PonerAdicional(adicionales, nombre, valor)
        End Sub

        Private _Cliente As cliente
        Public Property Cliente As cliente
            Get
                If _Cliente Is Nothing Then
                    _Cliente = New cliente
                    _Cliente.FillBycliente(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cliente
            End Get
            Set(value As cliente)
                _Cliente = value
            End Set
        End Property

        Private _Prefactura As prefactura
        Public Property Prefactura As prefactura
            Get
                If _Prefactura Is Nothing Then _Prefactura = ClsDatos.PorId(Of prefactura)("prefactura", prefactura_id)
                Return _Prefactura
            End Get
            Set(value As prefactura)
                _Prefactura = value
            End Set
        End Property

        Private _Pto_vta As pto_vta
        Public Property Pto_vta As pto_vta
            Get
                If _Pto_vta Is Nothing OrElse _Pto_vta.id <> pto_vta_id Then _Pto_vta = ClsDatos.PorId(Of pto_vta)("pto_vta", pto_vta_id)
                Return _Pto_vta
            End Get
            Set(value As pto_vta)
                _Pto_vta = value
                If value IsNot Nothing Then pto_vta_id = value.id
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

        ' Las cuotas del comprobante: sus lineas en el libro diario (entidad y numero de comprobante,
        ' sin las de otro comprobante de su numero: una nota de otro tipo), una fila por cuota con
        ' lo cargado, lo cobrado y el vencimiento.
        Private Function Cuotas() As List(Of libro_diario)
            Return ClsDatos.Lista(Of libro_diario)("SELECT cuota, MAX(cuotas) AS cuotas, SUM(debe) AS debe, SUM(haber) AS haber, SUM(debe - haber) AS saldo," &
                                                   " MIN(IF(debe > 0, vencimiento, NULL)) AS vencimiento FROM libro_diario WHERE entidad_id = @p0 AND comprobante = @p1" &
                                                   " AND factura_id IN (0, @p2) AND cuota > 0 GROUP BY cuota ORDER BY cuota", ClsVariablesSesion.Instancia.getConn, entidad_id, nro_factura, id)
        End Function

        ''' <summary>Lo que el cliente aun debe del comprobante en su cuenta corriente.</summary>
        Public ReadOnly Property VSaldoFacturaClienteCtaCte As Decimal
            Get
                Return Cuotas.Sum(Function(c) c.saldo)
            End Get
        End Property

        ''' <summary>
        ''' ANULADA; FINALIZADA (nada que cobrar); MOROSO (una cuota vencida impaga); si no, VIGENTE.
        ''' Con v_LstLibroDiarioComprobanteEntidad asignada, segun esas lineas.
        ''' </summary>
        Public ReadOnly Property v_Estado As String
            Get
                If anulado Then Return "ANULADA"
                If v_LstLibroDiarioComprobanteEntidad.Count > 0 Then Return v_EstadoLineas()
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
        Private _Sucursal As sucursal
        Public Property Sucursal As sucursal
            Get
                If _Sucursal Is Nothing Then _Sucursal = ClsDatos.PorId(Of sucursal)("sucursal", sucursal_id)
                Return _Sucursal
            End Get
            Set(value As sucursal)
                _Sucursal = value
            End Set
        End Property

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                If _Usuario Is Nothing Then _Usuario = ClsDatos.PorId(Of usuario)("usuario", usuario_id)
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
            End Set
        End Property

        Private _Comunicacion_linea As comunicacion_linea
        Public Property Comunicacion_linea As comunicacion_linea
            Get
                If _Comunicacion_linea Is Nothing Then _Comunicacion_linea = ClsDatos.PorId(Of comunicacion_linea)("comunicacion_linea", comunicacion_linea_id)
                Return _Comunicacion_linea
            End Get
            Set(value As comunicacion_linea)
                _Comunicacion_linea = value
            End Set
        End Property

        ''' <summary>El cliente del comprobante (su entidad).</summary>
        Public ReadOnly Property AyNentidad As String
            Get
                Return Entidad.ApeyNom
            End Get
        End Property

        Private _lst_FacturaLinea As List(Of factura_linea)
        Public Property lst_FacturaLinea As List(Of factura_linea)
            Get
                If _lst_FacturaLinea Is Nothing Then
                    _lst_FacturaLinea = If(id = 0, New List(Of factura_linea), factura_linea.FillListByFacturaIDS(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn))
                End If
                Return _lst_FacturaLinea
            End Get
            Set(value As List(Of factura_linea))
                _lst_FacturaLinea = value
            End Set
        End Property

        ''' <summary>El numero que sigue al ultimo de los comprobantes de la entidad de este tipo (la parte tras el guion).</summary>
        Public Function ReturnLastNroEntidad() As Integer
            Return CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(CAST(SUBSTRING_INDEX(nro_factura, '-', -1) AS UNSIGNED)), 0) + 1 FROM factura WHERE entidad_id = @p0 AND tipo_factura = @p1",
                                         ClsVariablesSesion.Instancia.getConn, entidad_id, tipo_factura))
        End Function

        Public Shared Function FillListByEntidadTipoFactura(entidad_id As Integer, tipo_factura As String, conn As MySqlConnection) As List(Of factura)
            Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE entidad_id = @p0 AND tipo_factura = @p1 ORDER BY fecha DESC, id DESC", conn, entidad_id, tipo_factura)
        End Function
        Private _lst_FacturaImpuesto As List(Of factura_impuesto)
        ''' <summary>Its taxes: VAT by rate.</summary>
        Public Property lst_FacturaImpuesto As List(Of factura_impuesto)
            Get
                If _lst_FacturaImpuesto Is Nothing Then
                    _lst_FacturaImpuesto = If(id = 0, New List(Of factura_impuesto), ClsDatos.PorColumna(Of factura_impuesto)("factura_impuesto", "factura_id", id))
                End If
                Return _lst_FacturaImpuesto
            End Get
            Set(value As List(Of factura_impuesto))
                _lst_FacturaImpuesto = value
            End Set
        End Property

        ''' <summary>The lines' net plus their VAT.</summary>
        Public ReadOnly Property v_TotalFactura As Decimal
            Get
                Return lst_FacturaLinea.Where(Function(l) l.EstadoFila <> "D").Sum(Function(l) l.v_Subtotal + l.vImporteIva)
            End Get
        End Property

        ''' <summary>The e-invoice's CAE (empty if it has none).</summary>
        Public ReadOnly Property v_CAE As String
            Get
                Return getAdicional("fe_cae")
            End Get
        End Property

        ''' <summary>True when a delivery order is already stored for its lines.</summary>
        Public ReadOnly Property v_TieneOEntregaEnBD As Boolean
            Get
                Return lst_FacturaLinea.Exists(Function(l) l.id > 0 AndAlso l.lst_OrdenEntregaLinea.Count > 0)
            End Get
        End Property

        ''' <summary>A copy, with its own lists of lines and payments.</summary>
        Public Function Clone() As factura
            Dim f = DirectCast(MemberwiseClone(), factura)
            f._lst_FacturaLinea = New List(Of factura_linea)(lst_FacturaLinea)
            f._lst_Pago = New List(Of pago)(lst_Pago)
            f._lst_FacturaImpuesto = Nothing
            Return f
        End Function

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            If fecha = Date.MinValue Then fecha = ClsMain.FechaHoy
            If usuario_id = 0 Then usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            id = ClsDatos.Insertar(Me, "factura", conn, trn)
            EstadoFila = ""
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "factura", conn, trn)
        End Sub

        ''' <summary>
        ''' The next number of its kind (tipo_factura and letter) at the point of sale: the
        ''' highest sequence after the dash, plus one.
        ''' </summary>
        Public Function ReturnLastNro(sucursal_id As Integer, tipo As String, conciliado As Boolean, pto_vta_id As Integer) As Integer
            Dim n = ClsDatos.Escalar("SELECT MAX(CAST(SUBSTRING_INDEX(nro_factura, '-', -1) AS UNSIGNED)) FROM factura WHERE pto_vta_id = @p0 AND tipo = @p1 AND tipo_factura = @p2 AND conciliado = @p3",
                                     ClsVariablesSesion.Instancia.getConn, pto_vta_id, tipo, tipo_factura, conciliado)
            Return If(IsDBNull(n), 0, CInt(n)) + 1
        End Function

        ''' <summary>True when another document of its kind at its point of sale has its number.</summary>
        Public Function nroRepetido(Optional sinId As Integer = 0) As Boolean
            Return CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM factura WHERE nro_factura = @p0 AND tipo = @p1 AND tipo_factura = @p2 AND pto_vta_id = @p3 AND id <> @p4 AND id <> @p5",
                                         ClsVariablesSesion.Instancia.getConn, nro_factura, tipo, tipo_factura, pto_vta_id, id, sinId)) > 0
        End Function

        ''' <summary>
        ''' The letters the company may issue to the client: A between registered taxpayers, B from
        ''' a registered one to any other, C from a small or exempt one; M, E, T (ticket) and X
        ''' (internal) where asked.
        ''' </summary>
        Public Shared Function getTipoDeFactura(condicionEmpresa As String, ivaCliente As String, Optional incluirM As Boolean = False, Optional incluirE As Boolean = False,
                                                Optional incluirT As Boolean = False, Optional incluirX As Boolean = False) As List(Of String)
            Dim tipos As New List(Of String)
            Dim inscripto = Function(c As String) If(c, "").ToUpper.Contains("INSCRIPTO")
            If inscripto(condicionEmpresa) Then
                tipos.Add(If(inscripto(ivaCliente), "A", "B"))
                If incluirM Then tipos.Add("M")
            Else
                tipos.Add("C")
            End If
            If incluirE Then tipos.Add("E")
            If incluirT Then tipos.Add("T")
            If incluirX Then tipos.Add("X")
            Return tipos
        End Function

        ''' <summary>
        ''' The documents of that kind (tipo_factura) of those points of sale between the dates,
        ''' not annulled; their lines and payments with conRelaciones.
        ''' </summary>
        Public Shared Function FillListByPtoVenta(ptosVta As List(Of Integer), desde As Date, hasta As Date, conRelaciones As Boolean, tipoFactura As String) As List(Of factura)
            If ptosVta.Count = 0 Then Return New List(Of factura)
            Dim valores As New List(Of Object) From {desde.Date, hasta.Date, tipoFactura}
            valores.AddRange(ptosVta.Cast(Of Object))
            Dim lst = ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE fecha BETWEEN @p0 AND @p1 AND tipo_factura = @p2 AND NOT IFNULL(anulado, 0) AND pto_vta_id IN (" &
                                                 String.Join(", ", ptosVta.Select(Function(p, i) "@p" & (i + 3))) & ") ORDER BY nro_factura", ClsVariablesSesion.Instancia.getConn, valores.ToArray)
            Return If(conRelaciones, CargarRelaciones(lst, Nothing), lst)
        End Function

        ''' <summary>Reads the lines and payments of the documents at once; returns the same list.</summary>
        Public Shared Function CargarRelaciones(lst As List(Of factura), ByRef lineas As List(Of factura_linea)) As List(Of factura)
            Dim ids = lst.Select(Function(f) f.id).ToList
            lineas = factura_linea.FillListByFacturaIDS(ids, ClsVariablesSesion.Instancia.getConn)
            Dim pagos = pago.FillListByFacturaIds(ids, ClsVariablesSesion.Instancia.getConn)
            For Each f In lst
                Dim fid = f.id
                f.lst_FacturaLinea = lineas.FindAll(Function(l) l.factura_id = fid)
                f.lst_Pago = pagos.FindAll(Function(p) p.factura_id = fid)
            Next
            Return lst
        End Function

        ''' <summary>Las lineas del libro diario del comprobante y su entidad (las asigna quien las lee de una vez).</summary>
        Public Property v_LstLibroDiarioComprobanteEntidad As New List(Of libro_diario)

        ''' <summary>
        ''' ANULADA; FINALIZADA si sus cuotas estan pagas; MOROSO si alguna vencida debe algo;
        ''' si no, VIGENTE (segun v_LstLibroDiarioComprobanteEntidad).
        ''' </summary>
        Private Function v_EstadoLineas() As String
            If anulado Then Return "ANULADA"
            Dim cuotas = v_LstLibroDiarioComprobanteEntidad.GroupBy(Function(l) New With {Key l.cuenta_id, Key l.cuota}).
                         Select(Function(g) New With {.saldo = g.Sum(Function(l) l.debe - l.haber), .vence = g.Max(Function(l) l.vencimiento)}).ToList
            If cuotas.All(Function(c) c.saldo <= 0) Then Return "FINALIZADA"
            If cuotas.Any(Function(c) c.saldo > 0 AndAlso c.vence <> Date.MinValue AndAlso c.vence < ClsMain.FechaHoy) Then Return "MOROSO"
            Return "VIGENTE"
        End Function

        ''' <summary>Los comprobantes de ese tipo (tipo_factura) de una entidad (0 todas) entre esas fechas (porFecha False no las filtra).</summary>
        Public Shared Function FillListByTipoEntidadFecha(conn As MySqlConnection, entidad_id As Integer, tipo As String, porFecha As Boolean, desde As Date, hasta As Date) As List(Of factura)
            Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE (@p0 = 0 OR entidad_id = @p0) AND tipo_factura = @p1 AND (NOT @p2 OR fecha BETWEEN DATE(@p3) AND DATE(@p4)) ORDER BY fecha, id",
                                              conn, entidad_id, tipo, porFecha, desde, hasta)
        End Function

        Public Property vencimiento As Date

        ''' <summary>La forma de pago de la promoción especial elegida en la pantalla.</summary>
        Public Property v_FormaPagoPromocionEspecial As forma_pago

        ''' <summary>Es una prefactura (tipo X).</summary>
        Public ReadOnly Property v_isPreFactura As Boolean
            Get
                Return tipo = "X"
            End Get
        End Property

        ''' <summary>Las unidades de stock de sus líneas.</summary>
        Public ReadOnly Property lst_Productos_stk As List(Of producto_stk)
            Get
                Return lst_FacturaLinea.Where(Function(l) l.EstadoFila <> "D" AndAlso l.producto_stk_id > 0).Select(Function(l) l.Producto_stk).ToList
            End Get
        End Property

        ''' <summary>El total de las líneas sin las promociones generales (las que no van sobre un producto ni una orden).</summary>
        Public ReadOnly Property v_TotSinBonifGral As Decimal
            Get
                Return lst_FacturaLinea.Where(Function(l) l.EstadoFila <> "D" AndAlso Not (l.promocion_linea_id > 0 AndAlso l.producto_stk_id = 0 AndAlso l.orden_id = 0)).
                    Sum(Function(l) l.v_Subtotal + l.vImporteIva)
            End Get
        End Property

        Public ReadOnly Property v_isHavePagoTarjeta As Boolean
            Get
                Return lst_Pago.Exists(Function(p) p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.tipo.ToUpper.Contains("TARJETA"))
            End Get
        End Property

        ''' <summary>Todos sus pagos con tarjeta tienen lote y cupón.</summary>
        Public ReadOnly Property v_isHaveCompleteDataPagoTarjeta As Boolean
            Get
                Return lst_Pago.Where(Function(p) p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.tipo.ToUpper.Contains("TARJETA")).
                    All(Function(p) p.PagoTarjeta.Lote_ IsNot Nothing AndAlso p.PagoTarjeta.cupon <> 0)
            End Get
        End Property

        ''' <summary>
        ''' The next number of its kind at its own point of sale (the screen passes no other, ""), as the other ReturnLastNro;
        ''' while it has none, at the branch's invoicing one (TIPO_FACTURA=FC), where the screen stores it.
        ''' </summary>
        Public Function ReturnLastNro(sucursal_id As Integer, tipo As String, conciliado As Boolean, ptoVta As String) As Integer
            If ptoVta <> "" Then Return ReturnLastNro(sucursal_id, tipo, conciliado, CInt(ptoVta))
            If pto_vta_id = 0 Then
                Dim facturacion = ClsEnumerados.Instancia.PtoVtaFacturacion
                If facturacion IsNot Nothing Then Return ReturnLastNro(sucursal_id, tipo, conciliado, facturacion.id)
            End If
            Return ReturnLastNro(sucursal_id, tipo, conciliado, pto_vta_id)
        End Function

        ''' <summary>Reads the invoice again, with its lines, payments and the rest read anew.</summary>
        Public Sub Refresh()
            ClsDatos.Releer(Me, "SELECT * FROM factura WHERE id = @p0", id)
        End Sub

        ''' <summary>Kind, letter and number ("Fc B 0002-00000012"; Nc, Nd for the notes).</summary>
        Public ReadOnly Property v_PrefijoTipoNro As String
            Get
                Dim prefijo = If(tipo_factura = "NOTA DE CREDITO", "Nc", If(tipo_factura = "NOTA DE DEBITO", "Nd", "Fc"))
                Return prefijo & " " & tipo & " " & nro_factura
            End Get
        End Property

        ''' <summary>The number of the remito printed for it (an extra).</summary>
        Public ReadOnly Property vNroRemito As String
            Get
                Return getAdicional("nro_factura_remito")
            End Get
        End Property

        Public ReadOnly Property SucursalNombre As String
            Get
                Return Sucursal.nombre
            End Get
        End Property

        ''' <summary>What the client still owes of it on its instalments.</summary>
        Public ReadOnly Property v_DeudaTotal As Decimal
            Get
                Return VSaldoFacturaClienteCtaCte
            End Get
        End Property

        ''' <summary>What its current-account payments add up to.</summary>
        Public ReadOnly Property v_TotalEnCtaCte As Decimal
            Get
                Return lst_Pago.Where(Function(p) Not p.anulado AndAlso p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.tipo = "CTA CTE").Sum(Function(p) p.importe)
            End Get
        End Property

        ''' <summary>Its payments in a line ("CTA CTE CLIENTES (3 cuotas) $ 1.210,00").</summary>
        Public ReadOnly Property vDetalleFormaPago As String
            Get
                Return String.Join(", ", lst_Pago.Where(Function(p) Not p.anulado).Select(Function(p) p.vFormaPago & " " & p.importe.ToString("C2")))
            End Get
        End Property

        Public ReadOnly Property v_cuitOdni As String
            Get
                Return Entidad.cuitOdni
            End Get
        End Property

        ''' <summary>A credit note that returns goods (its lines are products), not one by concept.</summary>
        Public ReadOnly Property vEsDevolucion As Boolean
            Get
                Return tipo_factura = "NOTA DE CREDITO" AndAlso lst_FacturaLinea.Exists(Function(l) l.producto_id > 0 OrElse l.producto_stk_id > 0)
            End Get
        End Property

        ''' <summary>A receipt not annulled pays one of its instalments.</summary>
        Public ReadOnly Property vTieneReciboAsociado As Boolean
            Get
                Return CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM recibo_linea l JOIN recibo r ON r.id = l.recibo_id WHERE NOT r.anulado AND l.entidad_id = @p0 AND l.comprobante = @p1",
                                             ClsVariablesSesion.Instancia.getConn, entidad_id, nro_factura)) > 0
            End Get
        End Property

        ''' <summary>
        ''' The lines that paid its instalments in a bank settlement (process LIQUIDACION BANCARIA)
        ''' and have not been reversed since.
        ''' </summary>
        Public ReadOnly Property vLstLibroDiarioCuotasDebitadas As List(Of libro_diario)
            Get
                Return ClsDatos.Lista(Of libro_diario)("SELECT l.* FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id WHERE p.operacion = 'LIQUIDACION BANCARIA'" &
                                                       " AND l.entidad_id = @p0 AND l.comprobante = @p1 AND l.cuota > 0 AND l.haber > 0 AND NOT EXISTS (SELECT 1 FROM libro_diario r" &
                                                       " JOIN proceso pr ON pr.id = r.proceso_id WHERE pr.operacion = 'REVERSION CUOTA DEBITADA' AND r.entidad_id = l.entidad_id" &
                                                       " AND r.comprobante = l.comprobante AND r.cuota = l.cuota AND r.cuenta_id = l.cuenta_id AND r.debe = l.haber) ORDER BY l.cuota, l.id",
                                                       ClsVariablesSesion.Instancia.getConn, entidad_id, nro_factura)
            End Get
        End Property

        Public ReadOnly Property vTieneCuotasDebitadas As Boolean
            Get
                Return vLstLibroDiarioCuotasDebitadas.Count > 0
            End Get
        End Property

        ''' <summary>
        ''' A credit note can be made of it: a sale not annulled with some line not yet returned
        ''' (motivo says why not, where not).
        ''' </summary>
        Public Function v_PuedeHacerseNC(ByRef motivo As String) As Boolean
            If anulado Then
                motivo = "El comprobante está anulado."
            ElseIf tipo_factura <> "VENTA" Then
                motivo = "Solo se hacen notas de crédito de facturas de venta."
            ElseIf Not lst_FacturaLinea.Exists(Function(l) l.v_CantidadRemanente > 0) Then
                motivo = "Todas sus líneas ya fueron devueltas."
            Else
                motivo = ""
            End If
            Return motivo = ""
        End Function
    End Class

End Namespace
