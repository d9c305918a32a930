Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un remito: mercaderia que sale de una sucursal (o de un proveedor) hacia otra sucursal o un
    ''' cliente. Una reposicion es un remito entre depositos de una misma sucursal.
    ''' </summary>
    Public Class remito
        Public Property id As Integer
        Public Property num_remito As String = ""
        Public Property fechahora As DateTime
        Public Property entregado As DateTime?
        Public Property anulado As Boolean
        Public Property observaciones As String = ""
        Public Property sucursal_origen_id As Integer
        Public Property sucursal_destino_id As Integer
        Public Property entidad_origen_id As Integer
        Public Property entidad_destino_id As Integer
        Public Property cliente_sucursal_id As Integer
        Public Property usuario_id As Integer

        ''' <summary>Los remitos que envio la entidad (los de un proveedor).</summary>
        Public Shared Function FillListByEntidadOrigen(entidad_id As Integer, conn As MySqlConnection) As List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT * FROM remito WHERE entidad_origen_id = @p0 ORDER BY fechahora DESC, id DESC", conn, entidad_id)
        End Function

        ''' <summary>La fecha de entrega como texto; vacio si no se entrego.</summary>
        Public ReadOnly Property v_entregado As String
            Get
                Return If(entregado.HasValue, entregado.Value.ToString("dd/MM/yyyy HH:mm"), "")
            End Get
        End Property

        Private _lst_RemitoLinea As List(Of remito_linea)
        Public Property lst_RemitoLinea As List(Of remito_linea)
            Get
                If _lst_RemitoLinea Is Nothing Then _lst_RemitoLinea = remito_linea.FillListByRemitoIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                Return _lst_RemitoLinea
            End Get
            Set(value As List(Of remito_linea))
                _lst_RemitoLinea = value
            End Set
        End Property

        ''' <summary>En una reposicion, los depositos de origen y destino de sus lineas.</summary>
        Public ReadOnly Property v_ReposicionOrigenId As Integer
            Get
                Return If(lst_RemitoLinea.FirstOrDefault?.deposito_origen_id, 0)
            End Get
        End Property

        Public ReadOnly Property v_ReposicionDestinoId As Integer
            Get
                Return If(lst_RemitoLinea.FirstOrDefault?.deposito_destino_id, 0)
            End Get
        End Property

        Private Function NombreDeposito(deposito_id As Integer) As String
            Return If(ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = deposito_id)?.nombre, "")
        End Function

        ''' <summary>De donde sale: el proveedor, la sucursal o, en una reposicion, el deposito.</summary>
        Public ReadOnly Property v_Origen As String
            Get
                If entidad_origen_id > 0 Then Return EntidadOrigen?.AyN
                If sucursal_origen_id = sucursal_destino_id Then Return NombreDeposito(v_ReposicionOrigenId)
                Return If(ClsEnumerados.Instancia.lst_Sucursal.Find(Function(s) s.id = sucursal_origen_id)?.nombre, "")
            End Get
        End Property

        ''' <summary>A donde va: el cliente, la sucursal o, en una reposicion, el deposito.</summary>
        Public ReadOnly Property v_Destino As String
            Get
                If entidad_destino_id > 0 Then Return EntidadDestino?.AyN
                If sucursal_origen_id = sucursal_destino_id Then Return NombreDeposito(v_ReposicionDestinoId)
                Return If(ClsEnumerados.Instancia.lst_Sucursal.Find(Function(s) s.id = sucursal_destino_id)?.nombre, "")
            End Get
        End Property

        Public ReadOnly Property v_Usuario As String
            Get
                Return If(Usuario?.ApeyNom, "")
            End Get
        End Property

        Private Function Cargar(Of T)(ByRef campo As T, cargador As Func(Of T)) As T
            If campo Is Nothing Then campo = cargador()
            Return campo
        End Function

        Private _EntidadOrigen As entidad
        Public Property EntidadOrigen As entidad
            Get
                Return Cargar(_EntidadOrigen, Function() entidad.FillListByEntidadIds(New List(Of Integer) From {entidad_origen_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault)
            End Get
            Set(value As entidad)
                _EntidadOrigen = value
            End Set
        End Property

        Private _EntidadDestino As entidad
        Public Property EntidadDestino As entidad
            Get
                Return Cargar(_EntidadDestino, Function() entidad.FillListByEntidadIds(New List(Of Integer) From {entidad_destino_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault)
            End Get
            Set(value As entidad)
                _EntidadDestino = value
            End Set
        End Property

        Private _ClienteSucursal As cliente_sucursal
        Public Property ClienteSucursal As cliente_sucursal
            Get
                Return Cargar(_ClienteSucursal, Function() cliente_sucursal.FillListByIds(New List(Of Integer) From {cliente_sucursal_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault)
            End Get
            Set(value As cliente_sucursal)
                _ClienteSucursal = value
            End Set
        End Property

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                Return Cargar(_Usuario, Function() ClsEnumerados.Instancia.lst_Usuario.Find(Function(u) u.id = usuario_id))
            End Get
            Set(value As usuario)
                _Usuario = value
            End Set
        End Property

        ''' <summary>El numero que sigue al de la ultima reposicion de la sucursal de la sesion.</summary>
        Public ReadOnly Property ReturnLastNroReposicion As Integer
            Get
                Return CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(CAST(SUBSTRING_INDEX(num_remito, '-', -1) AS UNSIGNED)), 0) + 1 FROM remito " &
                                             "WHERE sucursal_origen_id = @p0 AND sucursal_destino_id = @p0 AND entidad_destino_id = 0 AND cliente_sucursal_id = 0",
                                             ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.Sucursal.id))
            End Get
        End Property

        Private Const ENTRE As String = " DATE(r.fechahora) BETWEEN DATE(@p0) AND DATE(@p1) "

        ''' <summary>
        ''' Los remitos que recibio la sucursal de la sesion entre esas fechas: de proveedores (deEntidad)
        ''' o de otras sucursales (la dada; 0 todas).
        ''' </summary>
        Public Shared Function FillListByRemitosRecibidos(desde As DateTime, hasta As DateTime, deEntidad As Boolean, sucursal_id As Integer) As List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT r.* FROM remito r WHERE" & ENTRE & "AND r.sucursal_destino_id = @p2 AND r.sucursal_origen_id <> @p2 " &
                                             "AND IF(@p3, r.entidad_origen_id > 0, r.entidad_origen_id = 0 AND (@p4 = 0 OR r.sucursal_origen_id = @p4)) ORDER BY r.fechahora, r.id",
                                             ClsVariablesSesion.Instancia.getConn, desde, hasta, ClsVariablesSesion.Instancia.Sucursal.id, deEntidad, sucursal_id)
        End Function

        ''' <summary>
        ''' Los remitos que envio la sucursal origen entre esas fechas: a clientes (aEntidad) o a otras
        ''' sucursales (la dada; 0 todas).
        ''' </summary>
        Public Shared Function FillListByRemitosEnviados(desde As DateTime, hasta As DateTime, aEntidad As Boolean, sucursal_id As Integer, sucursal_origen_id As Integer) As List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT r.* FROM remito r WHERE" & ENTRE & "AND r.sucursal_origen_id = @p2 AND r.sucursal_destino_id <> @p2 " &
                                             "AND IF(@p3, r.sucursal_destino_id = 0, r.sucursal_destino_id > 0 AND (@p4 = 0 OR r.sucursal_destino_id = @p4)) ORDER BY r.fechahora, r.id",
                                             ClsVariablesSesion.Instancia.getConn, desde, hasta, sucursal_origen_id, aEntidad, sucursal_id)
        End Function

        ''' <summary>
        ''' Remitos de una sucursal de origen a una de destino entre esas fechas (MinValue no filtra),
        ''' con los anulados o no, de esas entidades y ese numero (0 o vacio no filtran); soloReposiciones
        ''' deja los que no van a un cliente.
        ''' </summary>
        Public Shared Function FillListByParameters(anulados As Boolean, sucursal_origen_id As Integer, sucursal_destino_id As Integer, Optional entidad_origen_id As Integer = 0,
                                                    Optional entidad_destino_id As Integer = 0, Optional desde As DateTime = Nothing, Optional hasta As DateTime = Nothing,
                                                    Optional num_remito As String = "", Optional soloReposiciones As Boolean = False) As List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT r.* FROM remito r WHERE (@p0 = '0001-01-01' OR DATE(r.fechahora) >= DATE(@p0)) AND (@p1 = '0001-01-01' OR DATE(r.fechahora) <= DATE(@p1)) " &
                                             "AND (@p2 OR NOT r.anulado) AND r.sucursal_origen_id = @p3 AND r.sucursal_destino_id = @p4 AND (@p5 = 0 OR r.entidad_origen_id = @p5) " &
                                             "AND (@p6 = 0 OR r.entidad_destino_id = @p6) AND (@p7 = '' OR r.num_remito = @p7) AND (NOT @p8 OR (r.entidad_destino_id = 0 AND r.cliente_sucursal_id = 0)) ORDER BY r.fechahora, r.id",
                                             ClsVariablesSesion.Instancia.getConn, desde.ToString("yyyy-MM-dd"), hasta.ToString("yyyy-MM-dd"), anulados, sucursal_origen_id, sucursal_destino_id,
                                             entidad_origen_id, entidad_destino_id, If(num_remito, ""), soloReposiciones)
        End Function

        Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of remito)
            If ids Is Nothing OrElse ids.Count = 0 Then Return New List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT * FROM remito WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id", conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>Los remitos de los comprobantes de una hoja de ruta.</summary>
        Public Shared Function FillListByHojaDeRuta(hoja_ruta_id As Integer) As List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT r.* FROM remito r JOIN hoja_ruta_comprobante h ON h.remito_id = r.id WHERE h.hoja_ruta_id = @p0 ORDER BY r.id",
                                             ClsVariablesSesion.Instancia.getConn, hoja_ruta_id)
        End Function

        ''' <summary>
        ''' Completa los remitos con sus entidades, su cliente y su usuario, leidos de una vez; con
        ''' lineas (las agrupadas), cada remito queda con las suyas.
        ''' </summary>
        Public Shared Function CargarRelaciones(lst As List(Of remito), lineas As List(Of remito_linea)) As List(Of remito)
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Dim entidades = entidad.FillListByEntidadIds(lst.SelectMany(Function(r) {r.entidad_origen_id, r.entidad_destino_id}).Where(Function(x) x > 0).Distinct.ToList, conn)
            Dim clientes = cliente_sucursal.FillListByIds(lst.Select(Function(r) r.cliente_sucursal_id).Where(Function(x) x > 0).Distinct.ToList, conn)
            For Each r In lst
                r.EntidadOrigen = entidades.Find(Function(e) e.id = r.entidad_origen_id)
                r.EntidadDestino = entidades.Find(Function(e) e.id = r.entidad_destino_id)
                r.ClienteSucursal = clientes.Find(Function(c) c.id = r.cliente_sucursal_id)
                r.Usuario = ClsEnumerados.Instancia.lst_Usuario.Find(Function(u) u.id = r.usuario_id)
                If lineas.Count > 0 Then r.lst_RemitoLinea = lineas.FindAll(Function(l) l.remito_id = r.id)
            Next
            Return lst
        End Function

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "remito", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "remito", conn, trn)
        End Sub

        ''' <summary>El domicilio de entrega del cliente, si lo tiene.</summary>
        Public ReadOnly Property v_ClienteSucursal As String
            Get
                Return If(ClienteSucursal?.domicilio, "")
            End Get
        End Property

        ''' <summary>The number after the last remito numbered at that point of sale (its number before the dash).</summary>
        Public Function ReturnLastNro(pto_vta_id As Integer, conciliado As Boolean) As Integer
            Dim pto = ClsDatos.PorId(Of pto_vta)("pto_vta", pto_vta_id)
            Return CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(CAST(SUBSTRING_INDEX(num_remito, '-', -1) AS UNSIGNED)), 0) + 1 FROM remito WHERE num_remito LIKE CONCAT(LPAD(@p0, 4, '0'), '-%')",
                                         ClsVariablesSesion.Instancia.getConn, pto.nro))
        End Function
    End Class

End Namespace
