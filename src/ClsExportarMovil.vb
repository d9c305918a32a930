' Mirrors invoices and clients from the main database into the database that feeds the mobile app.
' ConectarBd configures and opens the mobile connection. CargarListaClientesActivos and
' CargarListasVentas then fill the in-memory lists: clients changed since the last update, mobile
' sales marked "U" or "D", and invoices that have no mobile sale yet. ActualziarBD writes those
' lists to the mobile database on a background task. The list and date properties are state shared
' between these steps, so the load methods must run before ActualziarBD.
Imports modEntities

Public Class ClsExportarMovil : Inherits ClsMain

    ''' <summary>
    ''' Each setting is read through parametro.GetValor with a key, a fallback value and a
    ''' description, and stored in the mobile session before the connection is first requested; a
    ''' connection that is not open ends in an exception.
    ''' </summary>
    Sub ConectarBd()
        modEntities.Movil.BL.ClsVariablesSesion.DbDomain = parametro.GetValor("BD_MOVIL_HOST", "movil-db.example", "Config. para la BD que sirve alimentar la App Movil")
        modEntities.Movil.BL.ClsVariablesSesion.DbName = parametro.GetValor("BD_MOVIL_NOMBRE", "movil_ws", "Config. para la BD que sirve alimentar la App Movil")
        modEntities.Movil.BL.ClsVariablesSesion.DbPass = parametro.GetValor("BD_MOVIL_CLAVE", "CLAVE_BD_MOVIL", "Config. para la BD que sirve alimentar la App Movil")
        modEntities.Movil.BL.ClsVariablesSesion.DbUser = parametro.GetValor("BD_MOVIL_USUARIO", "movil_ws", "Config. para la BD que sirve alimentar la App Movil")
        If modEntities.Movil.BL.ClsVariablesSesion.Instancia.getConn.State <> ConnectionState.Open Then
            Throw New Exception("Error al conectar a la base de datos")
        End If
    End Sub

    Function ProbarConnexion(ByVal host As String) As Boolean
        ' Instancia is cleared before DbDomain changes so the state check below does not reuse a
        ' connection built for the previous host; the check relies on Instancia yielding an object
        ' again after being set to Nothing.
        modEntities.Movil.BL.ClsVariablesSesion.Instancia = Nothing
        modEntities.Movil.BL.ClsVariablesSesion.DbDomain = host
        If modEntities.Movil.BL.ClsVariablesSesion.Instancia.getConn.State = ConnectionState.Open Then
            Return True
        End If
        Return False
    End Function

    Private Property _FechaUltimaActualizacionClientes As DateTime
    Property FechaUltimaActualizacionClientes As DateTime
        Get
            ' A DateTime compared with Nothing tests for DateTime.MinValue, so the last mobile
            ' update date is fetched on first read and fetched again whenever the value is reset
            ' to MinValue.
            If _FechaUltimaActualizacionClientes = Nothing Then _FechaUltimaActualizacionClientes = modEntities.Movil.cliente.UltimaActualizacion
            Return _FechaUltimaActualizacionClientes
        End Get
        Set(value As DateTime)
            _FechaUltimaActualizacionClientes = value
        End Set
    End Property
    Private Property _FechaUltimaActualizacionVentas As DateTime
    Property FechaUltimaActualizacionVentas As DateTime
        Get
            If _FechaUltimaActualizacionVentas = Nothing Then _FechaUltimaActualizacionVentas = modEntities.Movil.venta.UltimaActualizacion
            Return _FechaUltimaActualizacionVentas
        End Get
        Set(value As DateTime)
            _FechaUltimaActualizacionVentas = value
        End Set
    End Property

    Private Property _lstCliente As List(Of cliente)
    Property lstCliente() As List(Of cliente)
        Get
            ' The list properties create an empty list on first read, so callers can use Count or
            ' FindAll without null checks.
            If _lstCliente Is Nothing Then _lstCliente = New List(Of cliente)
            Return _lstCliente
        End Get
        Set(value As List(Of cliente))
            _lstCliente = value
        End Set
    End Property
    Private Property _lstFactura As List(Of factura)
    Property lstFactura() As List(Of factura)
        Get
            If _lstFactura Is Nothing Then _lstFactura = New List(Of factura)
            Return _lstFactura
        End Get
        Set(value As List(Of factura))
            _lstFactura = value
        End Set
    End Property

    Private Property _lstVentaMovil As List(Of modEntities.Movil.venta)
    Property lstVentaMovil() As List(Of modEntities.Movil.venta)
        Get
            If _lstVentaMovil Is Nothing Then _lstVentaMovil = New List(Of modEntities.Movil.venta)
            Return _lstVentaMovil
        End Get
        Set(value As List(Of modEntities.Movil.venta))
            _lstVentaMovil = value
        End Set
    End Property


    Sub CargarListaClientesActivos()
        ' Only clients changed since FechaUltimaActualizacionClientes are loaded, and they replace
        ' any earlier list.
        _lstCliente = modEntities.cliente.GetClientesParaBdMovil(FechaUltimaActualizacionClientes)
    End Sub

    Sub CargarListasVentas(progres As ProgressBar)
        ' This runs on the calling thread first because it updates the progress bar for each sale.
        ControlarVentasMovil(progres)

        Dim task = New Task(Sub()
                                ' Invoice ids are taken from every mobile sale before the list is
                                ' narrowed on the next line, so invoices whose sales are unchanged
                                ' are not fetched again as new ones.
                                lstFactura = modEntities.factura.GetFacturasNotInBdMovil(lstVentaMovil.Select(Function(v) v.factura_id).ToList)
                                lstVentaMovil = lstVentaMovil.FindAll(Function(x) x.EstadoFila = "U" Or x.EstadoFila = "D")
                            End Sub)
        task.Start()
        progres.Maximum = 100
        progres.Style = ProgressBarStyle.Continuous
        progres.MarqueeAnimationSpeed = 30
        progres.Value = 0
        ' The UI thread keeps pumping messages until the task completes; a faulted task is
        ' rethrown here as its AggregateException.
        While task.Status <> TaskStatus.RanToCompletion
            Application.DoEvents()
            If task.IsFaulted Then Throw task.Exception
        End While
    End Sub

    Private Sub ControlarVentasMovil(ByVal progres As ProgressBar)
        lstVentaMovil = modEntities.Movil.venta.FillList

        ' This local list holds the existing invoices behind the mobile sales and hides the
        ' lstFactura property, which later holds only the invoices that still need a mobile sale.
        Dim lstFactura As List(Of modEntities.factura) = CargarRelaciones(lstVentaMovil)

        progres.Value = 0
        progres.Maximum = lstVentaMovil.Count
        For Each lu As modEntities.Movil.venta In lstVentaMovil
            Dim unaFactura As modEntities.factura
            unaFactura = lstFactura.Find(Function(f) f.id = lu.factura_id)
            ' A zero balance means the invoice is fully paid, so its sale is marked for removal
            ' from the app instead of being compared; so is a sale whose invoice is gone.
            If unaFactura Is Nothing OrElse unaFactura.VSaldoFacturaClienteCtaCte = 0 Then
                lu.EstadoFila = "D"c
            Else
                CompararVentaFactura(lu, unaFactura)
            End If
            progres.Value += 1
            Application.DoEvents()
        Next
    End Sub

    Private Function CargarRelaciones(ByVal VentasMovil As List(Of modEntities.Movil.venta)) As List(Of modEntities.factura)
        ' The distinct invoice ids of the mobile sales let the invoices, processes and rendicion
        ' rows each load in one batched query rather than one query per invoice.
        Dim lstClienteId As List(Of Integer) = lstVentaMovil.Select(Function(v) v.factura_id).Distinct.ToList
        Dim lstFactura As List(Of modEntities.factura) = modEntities.factura.FillListByIds(lstClienteId, modEntities.ClsVariablesSesion.Instancia.getConn)

        Dim lstProeso As List(Of modEntities.proceso) = modEntities.proceso.FillListByProcesoIds(lstFactura.Select(Function(f) f.proceso_id).Distinct.ToList, modEntities.ClsVariablesSesion.Instancia.getConn)
        Dim lstRendicionProceso As List(Of modEntities.rendicion_proceso) = modEntities.rendicion_proceso.FillListByProcesoIds(lstFactura.Select(Function(f) f.id).Distinct.ToList)

        For Each itemF As modEntities.factura In lstFactura
            ' Find leaves Proceso as Nothing when no process matches; FindAll always yields a
            ' list, possibly empty.
            itemF.Proceso = lstProeso.Find(Function(p) p.id = itemF.proceso_id)
            itemF.lst_RendicionProceso = lstRendicionProceso.FindAll(Function(f) f.factura_id = itemF.id)
        Next
        Return lstFactura
    End Function

    ''' <summary>
    ''' The ids are always overwritten. Each other field is copied only when it differs, and then
    ''' the sale is stamped with FechaHoy and marked "U". A sale with no differences keeps its
    ''' previous EstadoFila, so CargarListasVentas drops it. For example, if only the invoice number
    ''' differs, just nro_factura changes and the row becomes "U". PersistirExportVentas also uses
    ''' this method to fill a new sale from an invoice.
    ''' </summary>
    Private Sub CompararVentaFactura(ByVal Venta As modEntities.Movil.venta, ByVal Factura As modEntities.factura)
        With Venta
            .factura_id = Factura.id
            .cliente_id = Factura.entidad_id
            If .fecha <> Factura.fecha Then
                .fecha = Factura.fecha
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .nro_factura <> Factura.nro_factura Then
                .nro_factura = Factura.nro_factura
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .estado <> Factura.v_Estado Then
                .estado = Factura.v_Estado
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .forma_pago <> Factura.v_NombreFormaPago Then
                .forma_pago = Factura.v_NombreFormaPago
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .cuota <> Factura.v_CantidadCuotasPagadas Then
                .cuota = Factura.v_CantidadCuotasPagadas
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .cuotas <> Factura.v_NroCuotas Then
                .cuotas = Factura.v_NroCuotas
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .importe <> Factura.v_CuotaImporte Then
                .importe = Factura.v_CuotaImporte
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            ' An empty string or "1900-01-01" is treated as having no date and leaves ultcuota
            ' unchanged; any other value is parsed with CDate.
            If Factura.v_UltCobro <> "" AndAlso Factura.v_UltCobro <> "1900-01-01" Then
                If .ultcuota <> CDate(Factura.v_UltCobro) Then
                    .ultcuota = CDate(Factura.v_UltCobro)
                    .actualizacion = FechaHoy
                    .EstadoFila = "U"c
                End If
            End If
            If Factura.v_UltLiquidacion <> "" AndAlso Factura.v_UltLiquidacion <> "1900-01-01" Then
                If .ultliq <> CDate(Factura.v_UltLiquidacion) Then
                    .ultliq = CDate(Factura.v_UltLiquidacion)
                    .actualizacion = FechaHoy
                    .EstadoFila = "U"c
                End If
            End If
            If .vendedor <> Factura.v_ApeyNom Then
                .vendedor = Factura.v_ApeyNom
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
            If .rpta_banco <> Factura.v_RendicionRespuesta Then
                .rpta_banco = Factura.v_RendicionRespuesta
                .actualizacion = FechaHoy
                .EstadoFila = "U"c
            End If
        End With
    End Sub


    Sub ActualziarBD()

        ' Clients are written before sales in one task, so a failure while writing clients means
        ' the sales step never runs.
        Dim task = New Task(Sub()
                                PersistirExportClientes()
                                PersistirExportVentas()
                            End Sub)

        task.Start()
        While task.Status <> TaskStatus.RanToCompletion
            Application.DoEvents()
            If task.IsFaulted Then Throw task.Exception
        End While
    End Sub

    Private Sub PersistirExportClientes()
        Try
            If lstCliente.Count = 0 Then Exit Sub


            Dim lstClienteId As List(Of Integer) = lstCliente.Select(Function(c) c.id).ToList
            ' Phones and category links for all clients are loaded in two batched queries and then
            ' assigned to each client by entidad_id.
            Dim lstTel As List(Of telefono) = telefono.FillListByEntidadIds(lstClienteId, modEntities.ClsVariablesSesion.Instancia.getConn)
            Dim lstClienteCliente_cat As List(Of cliente_cliente_cat) = cliente_cliente_cat.FillListByClienteIds(lstClienteId, modEntities.ClsVariablesSesion.Instancia.getConn)

            For Each ec As cliente In lstCliente
                ec.lst_ClienteClienteCat = lstClienteCliente_cat.FindAll(Function(x) x.entidad_id = ec.entidad_id)
                ec.lst_Telefono = lstTel.FindAll(Function(x) x.entidad_id = ec.entidad_id)
                Dim ClienteMovil As New modEntities.Movil.cliente
                With ClienteMovil
                    .id = ec.id
                    ' Without a first category, categoria and categoria_id keep their defaults on
                    ' the mobile client.
                    If ec.vPrimerCliCategoria IsNot Nothing Then
                        .categoria = ec.vPrimerCliCategoria.Cliente_categoria.categoria
                        .categoria_id = ec.vPrimerCliCategoria.cliente_categoria_id
                    End If
                    .domicilio = ec.domicilio
                    .localidad = ec.vLocalidad
                    .provincia = ec.Localidad.v_provincia
                    .nro_documento = CStr(ec.nro_documento)
                    ' The cuil is sent without its dashes, so a value such as 20-12345678-9
                    ' becomes 20123456789.
                    .cuil = ec.cuil.Replace("-", "")
                    .nombre = ec.nombre
                    .apellido = ec.apellido
                    .telefono = ec.v_FirstTelefono
                    .actualizacion = FechaHoy
                End With
                ' actualizacion was set to FechaHoy just above, so every client built in this loop
                ' reaches InsertUpdate on the mobile connection and transaction.
                If ClienteMovil.actualizacion = FechaHoy Then ClienteMovil.InsertUpdate(modEntities.Movil.BL.ClsVariablesSesion.Instancia.getConn, modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn)
            Next 'cliente en lstcliente
        Catch ex As Exception
            ' Only the message survives, because the original is rethrown as a plain Exception
            ' without its type or stack.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub PersistirExportVentas()
        Try


            ' A nonzero Count converts to True here. Each missing invoice becomes a new mobile
            ' sale built by CompararVentaFactura and inserted.
            If lstFactura.Count Then
                For Each eFactura As modEntities.factura In lstFactura
                    Dim eVentaMovil As New modEntities.Movil.venta
                    CompararVentaFactura(eVentaMovil, eFactura)
                    eVentaMovil.Insert(modEntities.Movil.BL.ClsVariablesSesion.Instancia.getConn, modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn)
                Next
            End If

            If lstVentaMovil.Count Then
                ' lstVentaMovil already holds only "U" and "D" rows, so it is split into
                ' deletions, which run first, and updates.
                Dim lstdelete As List(Of modEntities.Movil.venta) = lstVentaMovil.FindAll(Function(x) x.EstadoFila = "D")
                Dim lstupdate As List(Of modEntities.Movil.venta) = lstVentaMovil.FindAll(Function(x) x.EstadoFila = "U")

                For Each ventaMovilDelete As modEntities.Movil.venta In lstdelete
                    ventaMovilDelete.Delete(modEntities.Movil.BL.ClsVariablesSesion.Instancia.getConn, modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn)
                Next
                For Each ventaMovilUpdate As modEntities.Movil.venta In lstupdate
                    ventaMovilUpdate.Update(modEntities.Movil.BL.ClsVariablesSesion.Instancia.getConn, modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn)
                Next
            End If
        Catch ex As Exception
            ' As with clients, the failure is rethrown as a plain Exception with the original
            ' message only.
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
