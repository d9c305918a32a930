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

        ' Issue 11: branch management.
        Public ReadOnly Property Cliente As cliente
            Get
                Return If(cliente.FillListByClienteIds(New List(Of Integer) From {entidad_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New cliente)
            End Get
        End Property

        Public ReadOnly Property v_ApeyNom As String
            Get
                Return Entidad.ApeyNom
            End Get
        End Property

        Private _lst_FacturaLinea As List(Of factura_linea)
        Public Property lst_FacturaLinea As List(Of factura_linea)
            Get
                If _lst_FacturaLinea Is Nothing Then _lst_FacturaLinea = factura_linea.FillListByFacturaIDS(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                Return _lst_FacturaLinea
            End Get
            Set(value As List(Of factura_linea))
                _lst_FacturaLinea = value
            End Set
        End Property

        Public ReadOnly Property v_TotalFactura As Decimal
            Get
                Return lst_FacturaLinea.Sum(Function(l) l.v_Subtotal)
            End Get
        End Property

        ''' <summary>Las lineas del libro diario del comprobante y su entidad (las asigna quien las lee de una vez).</summary>
        Public Property v_LstLibroDiarioComprobanteEntidad As New List(Of libro_diario)

        ''' <summary>
        ''' ANULADA; FINALIZADA si sus cuotas estan pagas; MOROSO si alguna vencida debe algo;
        ''' si no, VIGENTE (segun v_LstLibroDiarioComprobanteEntidad).
        ''' </summary>
        Public ReadOnly Property v_Estado As String
            Get
                If anulado Then Return "ANULADA"
                Dim cuotas = v_LstLibroDiarioComprobanteEntidad.GroupBy(Function(l) New With {Key l.cuenta_id, Key l.cuota}).
                             Select(Function(g) New With {.saldo = g.Sum(Function(l) l.debe - l.haber), .vence = g.Max(Function(l) l.vencimiento)}).ToList
                If cuotas.All(Function(c) c.saldo <= 0) Then Return "FINALIZADA"
                If cuotas.Any(Function(c) c.saldo > 0 AndAlso c.vence <> Date.MinValue AndAlso c.vence < ClsMain.FechaHoy) Then Return "MOROSO"
                Return "VIGENTE"
            End Get
        End Property

        ''' <summary>Los comprobantes de ese tipo (tipo_factura) de una entidad (0 todas) entre esas fechas (porFecha False no las filtra).</summary>
        Public Shared Function FillListByTipoEntidadFecha(conn As MySqlConnection, entidad_id As Integer, tipo As String, porFecha As Boolean, desde As Date, hasta As Date) As List(Of factura)
            Return ClsDatos.Lista(Of factura)("SELECT * FROM factura WHERE (@p0 = 0 OR entidad_id = @p0) AND tipo_factura = @p1 AND (NOT @p2 OR fecha BETWEEN DATE(@p3) AND DATE(@p4)) ORDER BY fecha, id",
                                              conn, entidad_id, tipo, porFecha, desde, hasta)
        End Function
    End Class

End Namespace
