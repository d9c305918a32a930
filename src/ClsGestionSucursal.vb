' Loads and filters the lists behind a branch-management screen (facturas, remitos, hojas de ruta,
' pedidos), and stamps or changes state on single records. Each Cargar method replaces one list
' property with the result of a static fill on the entity type, then narrows or enriches that list
' in memory. Most queries are scoped by ClsVariablesSesion.Instancia.Sucursal, so the session
' sucursal must be set before they run. Writes go through the getConn and gettrn accessors
' inherited from ClsMain. Because every list getter is lazy, reading a list property returns an
' empty list rather than Nothing, even after a loader has cleared it.
Imports System.Data.SqlTypes
Imports System.IO.File
Imports modEntities
Imports modFunciones
Imports modEstilos

Public Class ClsGestionSucursal
    Inherits modEntities.ClsMain

    Private _Entidad As entidad
    Private WithEvents _OrdenEntrega As orden_entrega
    Private _lstFactura As List(Of factura)
    Private _lstRemito As List(Of remito)
    Private _lstGasto As List(Of gasto)
    Private _lstOrdenProduccion As List(Of orden_produccion)
    Private _lstHojaRuta As List(Of hoja_ruta)
    Private _lstPedido As List(Of pedido)
    Private _lstOrdenEntrega As List(Of orden_entrega)

    ''' <summary>
    ''' Entidad relacionada, en el caso de las tareas la entidad colaboradora, en tareas_pedido la entidad es el cliente
    ''' </summary>
    ''' <returns></returns>
    Public Property Entidad() As entidad
        Get
            ' The instance is created on first read, so callers never receive Nothing. Assigning
            ' Nothing only resets it, and the next read builds a fresh empty entidad.
            If _Entidad Is Nothing Then
                _Entidad = New entidad
            End If
            Return _Entidad
        End Get
        Set(ByVal value As entidad)
            _Entidad = value
        End Set
    End Property

    Public Property OrdenEntrega() As orden_entrega
        Get
            If _OrdenEntrega Is Nothing Then
                _OrdenEntrega = New orden_entrega
            End If
            Return _OrdenEntrega
        End Get
        Set(ByVal value As orden_entrega)
            _OrdenEntrega = value
        End Set
    End Property

    ''' <summary>
    ''' The list properties below all follow this lazy pattern, so setting one to Nothing makes its
    ''' next read return a new empty list.
    ''' </summary>
    Public Property lstRemito() As List(Of remito)
        Get
            If _lstRemito Is Nothing Then
                _lstRemito = New List(Of remito)
            End If
            Return _lstRemito
        End Get
        Set(ByVal value As List(Of remito))
            _lstRemito = value
        End Set
    End Property


    Public Property lstFactura() As List(Of factura)
        Get
            If _lstFactura Is Nothing Then
                _lstFactura = New List(Of factura)
            End If
            Return _lstFactura
        End Get
        Set(ByVal value As List(Of factura))
            _lstFactura = value
        End Set
    End Property

    Public Property lstPedido() As List(Of pedido)
        Get
            If _lstPedido Is Nothing Then
                _lstPedido = New List(Of pedido)
            End If
            Return _lstPedido
        End Get
        Set(ByVal value As List(Of pedido))
            _lstPedido = value
        End Set
    End Property

    Public Property lstGasto() As List(Of gasto)
        Get
            If _lstGasto Is Nothing Then
                _lstGasto = New List(Of gasto)
            End If
            Return _lstGasto
        End Get
        Set(ByVal value As List(Of gasto))
            _lstGasto = value
        End Set
    End Property

    Public Property lstOrdenProduccion() As List(Of orden_produccion)
        Get
            If _lstOrdenProduccion Is Nothing Then
                _lstOrdenProduccion = New List(Of orden_produccion)
            End If
            Return _lstOrdenProduccion
        End Get
        Set(ByVal value As List(Of orden_produccion))
            _lstOrdenProduccion = value
        End Set
    End Property

    Public Property lstHojaRuta() As List(Of hoja_ruta)
        Get
            If _lstHojaRuta Is Nothing Then
                _lstHojaRuta = New List(Of hoja_ruta)
            End If
            Return _lstHojaRuta
        End Get
        Set(ByVal value As List(Of hoja_ruta))
            _lstHojaRuta = value
        End Set
    End Property

    Public Property lstOrdenEntrega() As List(Of orden_entrega)
        Get
            If _lstOrdenEntrega Is Nothing Then
                _lstOrdenEntrega = New List(Of orden_entrega)
            End If
            Return _lstOrdenEntrega
        End Get
        Set(ByVal value As List(Of orden_entrega))
            _lstOrdenEntrega = value
        End Set
    End Property
    Public Function GetSectores(Optional sucursal As sucursal = Nothing, Optional ByVal todos As Boolean = True) As List(Of sector)
        Dim l As New List(Of sector)
        If todos Then
            Dim s As New sector
            s.nombre = "(TODOS)"
            l.Add(s)
        End If
        If sucursal IsNot Nothing AndAlso sucursal.id > 0 Then

            l.AddRange(sucursal.lst_Sector.OrderBy(Function(x) x.nombre))
        End If
        Return l
    End Function
    ''' <summary>
    ''' Same shape as GetSectores, but the sucursal argument only decides whether deposits are added
    ''' at all. The deposits always come from the cached lst_DepositoSucursal, unsorted, whichever
    ''' sucursal is passed.
    ''' </summary>
    Public Function GetDepositos(Optional sucursal As sucursal = Nothing, Optional ByVal todos As Boolean = True) As List(Of deposito)
        Dim l As New List(Of deposito)
        If todos Then
            Dim s As New deposito
            s.nombre = "(TODOS)"
            l.Add(s)
        End If
        If sucursal IsNot Nothing AndAlso sucursal.id > 0 Then

            l.AddRange(ClsEnumerados.Instancia.lst_DepositoSucursal)
        End If
        Return l
    End Function

    ''' <summary>
    ''' The first entry is a sentinel: CargarFacturas skips the state filter for any Estado that
    ''' contains "TODAS".
    ''' </summary>
    Public Function GetFacturaEstados() As List(Of String)
        Return New List(Of String) From {"--TODAS--", "VIGENTE", "MOROSO", "FINALIZADA", "ANULADA"}
    End Function

    ''' <summary>
    ''' The placeholder sucursal keeps default field values and is placed ahead of every cached
    ''' sucursal.
    ''' </summary>
    Public Function CargarSucursales() As List(Of sucursal)
        Dim l As New List(Of sucursal)
        Dim s As New sucursal
        s.nombre = "-- Todas las Sucursales --"
        l.Add(s)
        l.AddRange(ClsEnumerados.Instancia.lst_Sucursal)
        Return l
    End Function

    ''' <summary>
    ''' The fill is called with tipo upper-cased, but the check below compares tipo with lowercase
    ''' "compra" case-sensitively. Only that exact spelling takes the purchase branch; any other
    ''' value keeps VENTA rows.
    ''' </summary>
    Public Sub CargarFacturas(ByVal tipo As String, ByVal desde As DateTime, ByVal hasta As DateTime, Optional ByVal Estado As String = "")
        lstFactura = factura.FillListByTipoEntidadFecha(getConn, 0, tipo.ToUpper, True, desde, hasta)

        ' If no fetched factura belongs to the session sucursal, the else branch sets lstFactura
        ' to Nothing, and the lazy getter then yields an empty list.
        If Me.lstFactura.Where(Function(f) f.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id).Count > 0 Then
            If tipo = "compra" Then
                Me.lstFactura = Me.lstFactura.Where(Function(f) f.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id And f.tipo_factura = "COMPRA").ToList
            Else
                Me.lstFactura = Me.lstFactura.Where(Function(f) f.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id And f.tipo_factura = "VENTA").ToList
                ' The state filter applies only to sales. It is skipped when Estado is empty or
                ' contains "TODAS", such as the "--TODAS--" sentinel.
                If Estado.Length <> 0 AndAlso Not Estado.Contains("TODAS") Then


                    ' All libro_diario rows for the listed factura numbers are fetched in a single
                    ' query and split up in memory below, instead of one query per factura.
                    Dim numerosFacturas As List(Of String) = lstFactura.Select(Function(f) f.nro_factura).ToList
                    Dim libroDiarioItems As New List(Of libro_diario)
                    libroDiarioItems = libro_diario.FillListByComprobantes(numerosFacturas, ClsVariablesSesion.Instancia.getConn)
                    Dim frm As New Form
                    Dim pb As New ProgressBar
                    Dim lbl As New Label
                    frm = FuncUtiles.FormularioProgreso(pb, lbl)
                    pb.Maximum = lstFactura.Count
                    frm.Show()
                    For Each fatura As factura In lstFactura
                        ' Each factura receives only the entries matching both its nro_factura and
                        ' its entidad_id. These entries are attached before v_Estado is read in
                        ' the filter below.
                        fatura.v_LstLibroDiarioComprobanteEntidad = libroDiarioItems.Where(Function(l) l.comprobante = fatura.nro_factura And l.entidad_id = fatura.entidad_id).ToList
                        pb.Value += 1
                        ' The percentage uses Math.Round with its default midpoint rule. For
                        ' example, 3 of 8 gives 37.5, which rounds to 38. DoEvents lets the
                        ' progress form repaint while the loop runs on the UI thread.
                        lbl.Text = "Cargando Facturas y verificando estados: " & (Math.Round(((pb.Value * 100) / pb.Maximum), 0)) & "%"
                        Application.DoEvents()
                    Next
                    ' The match is an exact string comparison, so Estado must equal a v_Estado
                    ' value such as "VIGENTE".
                    lstFactura = lstFactura.Where(Function(f) f.v_Estado = Estado).ToList
                    frm.Close()

                End If
            End If
        Else
            lstFactura = Nothing
        End If
    End Sub

    Public Sub CargarHojas(ByVal desde As DateTime, ByVal hasta As DateTime, ByVal fechaDe As String)
        ' fechaDe is passed through unchanged, and the results are limited to the session
        ' sucursal.
        lstHojaRuta = hoja_ruta.FillListByRangoDeFecha(desde, hasta, fechaDe, ClsVariablesSesion.Instancia.Sucursal.id, getConn)
    End Sub

    Public Sub ActualizarHojaRuta(ByVal HojaRuta As hoja_ruta)
        ' Stamps despachada with the session clock, then persists it through the inherited
        ' connection and transaction accessors.
        HojaRuta.despachada = ClsVariablesSesion.Instancia.FechaHora
        HojaRuta.Update(getConn, gettrn)
    End Sub

    ''' <summary>
    '''Carga la lista de remitos generales
    ''' </summary>
    Public Sub CargarListaRemitos(ByVal Recibidos As Boolean, DeoAEntidad As Boolean, ByVal desde As DateTime, ByVal hasta As DateTime, SucursalId As Integer, agruparRemitoLineas As Boolean)
        ' Recibidos chooses the query. The sent-remitos query additionally receives the session
        ' sucursal id.
        If Recibidos Then
            lstRemito = remito.FillListByRemitosRecibidos(desde, hasta, DeoAEntidad, SucursalId)
        Else
            lstRemito = remito.FillListByRemitosEnviados(desde, hasta, DeoAEntidad, SucursalId, ClsVariablesSesion.Instancia.Sucursal.id)
        End If

        ' Relations are loaded only for a non-empty list. When agruparRemitoLineas is false, RL
        ' stays empty and CargarRelaciones receives no grouped lines.
        If lstRemito.Count <> 0 Then
            Dim RL As New List(Of remito_linea)
            Dim movs As New List(Of movimiento)
            If agruparRemitoLineas Then
                RL = remito_linea.FillListByRemitoIdsAgrupado(lstRemito.Select(Function(r) r.id).Distinct.ToList)
            End If

            lstRemito = remito.CargarRelaciones(lstRemito, RL)
        End If
    End Sub

    Public Sub CargarListaReposicion(ByVal desde As DateTime, ByVal hasta As DateTime, depositoOrigen As Integer, depositoDestino As Integer, agruparRemitoLineas As Boolean)
        ' Passes the session sucursal id for both sucursal arguments, so only remitos within the
        ' current branch are fetched.
        lstRemito = remito.FillListByParameters(False, ClsVariablesSesion.Instancia.Sucursal.id, ClsVariablesSesion.Instancia.Sucursal.id, , , desde, hasta, , True)
        ' A deposit id of 0 or less disables that filter. For example, origin 0 and destination 5
        ' keeps every remito whose v_ReposicionDestinoId is 5.
        If depositoDestino > 0 Then lstRemito = lstRemito.FindAll(Function(x) x.v_ReposicionDestinoId = depositoDestino)
        If depositoOrigen > 0 Then lstRemito = lstRemito.FindAll(Function(x) x.v_ReposicionOrigenId = depositoOrigen)
        If lstRemito.Count <> 0 Then
            Dim RL As New List(Of remito_linea)
            Dim movs As New List(Of movimiento)
            If agruparRemitoLineas Then
                RL = remito_linea.FillListByRemitoIdsAgrupado(lstRemito.Select(Function(r) r.id).Distinct.ToList)
            End If

            lstRemito = remito.CargarRelaciones(lstRemito, RL)
        End If
    End Sub


    ''' <summary>
    ''' Batch-loads each related table once, keyed by the distinct ids in lstRemito, then links the
    ''' rows to each remito in memory. Ids with no match leave the related property as Nothing.
    ''' </summary>
    Private Sub CargarRemitosRelaciones()
        Dim RL As New List(Of remito_linea)


        RL = remito_linea.FillListByRemitoIds(lstRemito.Select(Function(r) r.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)

        Dim EO As New List(Of entidad)
        EO = entidad.FillListByEntidadIds(Me.lstRemito.Select(Function(r) r.entidad_origen_id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
        Dim ED As New List(Of entidad)
        ED = entidad.FillListByEntidadIds(Me.lstRemito.Select(Function(r) r.entidad_destino_id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
        Dim CS As New List(Of cliente_sucursal)
        CS = cliente_sucursal.FillListByIds(Me.lstRemito.Select(Function(r) r.cliente_sucursal_id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)

        Dim psdate As New List(Of producto_stk)
        psdate = producto_stk.FillListByRemitoIds(Me.lstRemito.Select(Function(r) r.id).Distinct.ToList)

        For Each r As remito In Me.lstRemito
            r.EntidadOrigen = EO.Find(Function(x) x.id = r.entidad_origen_id)
            r.EntidadDestino = ED.Find(Function(x) x.id = r.entidad_destino_id)
            r.ClienteSucursal = CS.Find(Function(x) x.id = r.cliente_sucursal_id)
            ' The user is matched by its entidad_id against the remito's usuario_id, using the
            ' cached user list.
            r.Usuario = ClsEnumerados.Instancia.lst_Usuario.Find(Function(x) x.entidad_id = r.usuario_id)
            r.lst_RemitoLinea = RL.FindAll(Function(x) x.remito_id = r.id)
            For Each linea As remito_linea In r.lst_RemitoLinea
                ' Each line's stock product is resolved from the single producto_stk batch fetched
                ' for all the remitos.
                linea.Producto_Stk = psdate.Find(Function(x) x.id = linea.producto_stk_id)
            Next
        Next
    End Sub

    Public Sub EntregarRemito(ByVal R As remito)
        Try
            ' Uses the inherited FechaHora as the delivery timestamp, then updates the row through
            ' the inherited connection and transaction.
            R.entregado = FechaHora
            R.Update(getConn, gettrn)
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    '''Carga la lista de pedidos generales
    ''' </summary>
    Public Sub CargarListaPedidos(ByVal Recibidos As Boolean, ByVal desde As DateTime, ByVal hasta As DateTime, SucursalId As Integer)
        ' SucursalId is passed as both sucursal arguments of the filter query.
        lstPedido = pedido.FillListByFiltrer(desde, hasta, SucursalId, SucursalId)
    End Sub

    Public Sub CambiarEstado(P As pedido, estado As String)
        P.estado = estado
        ' The update is called with the connection only, without the transaction accessor that the
        ' other writers pass.
        P.Update(getConn)
    End Sub

    Friend Function BuscarProductosStockRemito(Remito As remito) As List(Of producto_stk)
        Dim remitoids As New List(Of Integer)
        Dim prods As New List(Of producto_stk)
        remitoids.Add(Remito.id)
        ' Performs the same lookup as BuscarProductosStockRemitoLineaAgrupado, passing 0 where
        ' that method passes a product id.
        Return producto_stk.FillListByRemitoIds(remitoids, 0)
    End Function

    Friend Function BuscarProductosStockRemitoLineaAgrupado(remitoId As Integer, productoId As Integer) As List(Of producto_stk)
        Dim remitoids As New List(Of Integer)
        Dim prods As New List(Of producto_stk)
        remitoids.Add(remitoId)
        ' Wraps the single remito id in a list, because the fill method takes a list of ids.
        Return producto_stk.FillListByRemitoIds(remitoids, productoId)
    End Function

    Friend Function BuscarProductosStk(lstProductoStkIds As List(Of Integer)) As List(Of producto_stk)
        Dim forselect = New List(Of producto_stk)
        ' Looks up the rows directly by producto_stk id, using the session connection.
        Return producto_stk.FillListByIds(lstProductoStkIds, ClsVariablesSesion.Instancia.getConn)

    End Function

End Class
