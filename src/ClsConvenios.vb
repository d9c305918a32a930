' Loads and adjusts current-account ledger entries (libro_diario) for agreements.
' BuscarContabilidad finds an invoice's entries on current-account payment accounts, and
' UnificarConvenioFactura moves them to one account. CuentaCorriente rebuilds lstLibroDiario from
' a dated balance query, keeping one entry per entity and document. It then bulk-loads the related
' entities, clients, processes, invoices and payments, and links them onto each entry while a
' progress window is shown. The list properties create an empty list on first read, so callers
' never receive Nothing from them.
Imports modEntities
Imports modEntities.ClsEnumerados
Imports modEntities.ClsVariablesSesion
Imports modFunciones.FuncUtiles
Imports Telerik.Reporting
Imports Telerik.Reporting.Drawing

Partial Public Class ClsConvenios
    Inherits ClsMain

    Private _lstLibroDiario As List(Of libro_diario)
    Private _lstLibroDiarioErrores As List(Of libro_diario)
    Private _ltsArchTarjCredito As List(Of ArchTarjCredito)
    Private _LibroDiario As libro_diario
    Private _factura As factura
    Private _ltsArchivoCABAL As List(Of ArchivoCABAL)

    Public Property Factura As factura
        Get
            Return _factura
        End Get
        Set(value As factura)
            _factura = value
        End Set
    End Property

    ''' <summary>
    ''' Reading LibroDiario before it is set creates and keeps a blank entry, so later reads return
    ''' that same object.
    ''' </summary>
    Public Property LibroDiario As libro_diario
        Get
            If _LibroDiario Is Nothing Then
                _LibroDiario = New libro_diario
            End If
            Return _LibroDiario
        End Get
        Set(value As libro_diario)
            _LibroDiario = value
        End Set
    End Property

    Public Property lstLibroDiarioErrores As List(Of libro_diario)
        Get
            If _lstLibroDiarioErrores Is Nothing Then
                _lstLibroDiarioErrores = New List(Of libro_diario)
            End If
            Return _lstLibroDiarioErrores
        End Get
        Set(value As List(Of libro_diario))
            _lstLibroDiarioErrores = value
        End Set
    End Property

    Public Property lstLibroDiario As List(Of libro_diario)
        Get
            If _lstLibroDiario Is Nothing Then
                _lstLibroDiario = New List(Of libro_diario)
            End If
            Return _lstLibroDiario
        End Get
        Set(value As List(Of libro_diario))
            _lstLibroDiario = value
        End Set
    End Property

    Public Property lstArchTarjCredito As List(Of ArchTarjCredito)
        Get
            If _ltsArchTarjCredito Is Nothing Then
                _ltsArchTarjCredito = New List(Of ArchTarjCredito)
            End If
            Return _ltsArchTarjCredito
        End Get
        Set(value As List(Of ArchTarjCredito))
            _ltsArchTarjCredito = value
        End Set
    End Property

    Public Property lstArchivoCABAL As List(Of ArchivoCABAL)
        Get
            If _ltsArchivoCABAL Is Nothing Then
                _ltsArchivoCABAL = New List(Of ArchivoCABAL)
            End If
            Return _ltsArchivoCABAL
        End Get
        Set(value As List(Of ArchivoCABAL))
            _ltsArchivoCABAL = value
        End Set
    End Property

#Region "Convenios"

    ''' <summary>
    ''' Collects the cuenta_id of every payment method whose tipo is "CTA CTE" and passes those ids
    ''' to FillListGenerico together with the invoice's entidad_id and nro_factura.
    ''' </summary>
    Public Function BuscarContabilidad(Fc As factura) As List(Of libro_diario)
        Dim fp As List(Of forma_pago) = ClsEnumerados.Instancia.Formas_Pago.FindAll(Function(x) x.tipo = "CTA CTE")
        Return libro_diario.FillListGenerico(ClsVariablesSesion.Instancia.getConn, fp.Select(Function(y) y.cuenta_id).ToList, Nothing, Nothing, Fc.entidad_id, 0, Nothing, Nothing, False, False, False, False, Nothing, Fc.nro_factura, True, False, False, Nothing)
    End Function

    ''' <summary>
    ''' Only entries whose account differs from CuentaID are updated, so a repeated call writes
    ''' nothing. The updates use getConn with gettrn, so they belong to whatever transaction gettrn
    ''' holds.
    ''' </summary>
    Public Sub UnificarConvenioFactura(Fc As factura, CuentaID As Integer)
        Dim lstld As List(Of libro_diario) = BuscarContabilidad(Fc)
        For Each ld As libro_diario In lstld
            If Not ld.cuenta_id = CuentaID Then
                ld.cuenta_id = CuentaID
                ld.Update(getConn, gettrn)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Trae el saldo a la fecha de las cuentas corrientes.
    ''' </summary>
    Public Sub CuentaCorriente(Vencimiento As Date, CtaCte As String, Optional procesado As Boolean = False, Optional lstCatClientesIds As List(Of Integer) = Nothing)
        ' After this reset, a failed query leaves the field as Nothing, and the getter then
        ' returns a new empty list instead of the previous results.
        lstLibroDiario = Nothing
        If Not procesado Then
            ' Ordering by entidad_id and vencimiento before grouping means Group.First keeps the
            ' earliest-due entry of each entity and comprobante pair. For example, two rows for
            ' entity 5, document A, due on the 10th and the 20th, leave only the 10th.
            lstLibroDiario = (From ld In libro_diario.FillSaldoEnFechaCuentas(Vencimiento.[Date], CtaCte, True, True, Nothing, False, lstCatClientesIds)
                              Order By ld.entidad_id, ld.vencimiento
                              Group By ld.entidad_id, ld.comprobante Into Group
                              Select Group.First).ToList
        Else
            ' When procesado is set, the balance comes from the processing-date query, and the
            ' same one-entry-per-document reduction is applied.
            lstLibroDiario = (From ld In libro_diario.FillSaldoAFechaCuentaFechaProceso(Vencimiento.Date, CtaCte, False, lstCatClientesIds)
                              Order By ld.entidad_id, ld.vencimiento
                              Group By ld.entidad_id, ld.comprobante Into Group
                              Select Group.First).ToList
        End If

        Dim frmProgres As New Form
        Dim prgrssBar As New ProgressBar
        Dim lblProgres As New Label
        ' FormularioProgreso returns the window that is shown. The bar and label passed to it are
        ' the controls the loop updates.
        frmProgres = FormularioProgreso(prgrssBar, lblProgres)
        ' The maximum equals the entry count, so the last entry reaches 100%. With no entries the
        ' loop never runs, and the percentage is never divided by zero.
        prgrssBar.Maximum = lstLibroDiario.Count
        frmProgres.Show()

        Dim lstentidad As New List(Of entidad)
        Dim lstEncuenta As New List(Of entidad_cuenta)
        Dim lsTcliente As New List(Of cliente)
        Dim lstClienteClienteCat As New List(Of cliente_cliente_cat)
        Dim lstProces As New List(Of proceso)
        Dim lstFact As New List(Of factura)
        Dim lstPagos As New List(Of pago)
        Dim lstPagosCtaCte As New List(Of pago_ctacte)


        ' Each table is read once in bulk using the ids from the previous list. Client ids are
        ' taken from entity ids, so a client is matched by its entity's id.
        lstentidad = entidad.FillListByEntidadIds(lstLibroDiario.Select(Function(l) l.entidad_id).ToList, getConn)
        lstEncuenta = entidad_cuenta.FillListByEntidadIds(lstentidad.Select(Function(l) l.id).Distinct.ToList, getConn)


        lsTcliente = cliente.FillListByClienteIds(lstentidad.Select(Function(l) l.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
        lstClienteClienteCat = cliente_cliente_cat.FillListByClienteIds(lsTcliente.Select(Function(l) l.id).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)

        '--Factura y Proceso
        lstProces = proceso.FillListByProcesoIds(lstLibroDiario.Select(Function(l) l.proceso_id).Distinct.ToList, getConn)
        lstFact = factura.FillListByProcesoIds(lstProces.Select(Function(p) p.id).Distinct.ToList, getConn)

        lstPagos = pago.FillListByFacturaIds(lstFact.Select(Function(f) f.id).Distinct.ToList, getConn)
        lstPagosCtaCte = pago_ctacte.FillListByPagoIds(lstPagos.Select(Function(p) p.id).Distinct.ToList, getConn)

        Try
        For Each ld As libro_diario In lstLibroDiario
            ' Every entry must find its entity, client, process and invoice here, because each
            ' following line dereferences the object just found.
            ld.Entidad = lstentidad.Find(Function(l) l.id = ld.entidad_id)
            ld.Entidad.lstEntidadCuenta = lstEncuenta.FindAll(Function(l) l.entidad_id = ld.Entidad.id)
            ld.Entidad.Cliente = lsTcliente.Find(Function(l) l.id = ld.Entidad.id)
            ld.Entidad.Cliente.lst_ClienteClienteCat = lstClienteClienteCat.FindAll(Function(l) l.cliente_id = ld.Entidad.Cliente.id)

            ld.Proceso = lstProces.Find(Function(p) p.id = ld.proceso_id)
            ld.Proceso.Factura = lstFact.Find(Function(f) f.proceso_id = ld.Proceso.id)
            ld.Proceso.Factura.lst_Pago = lstPagos.FindAll(Function(f) f.factura_id = ld.Proceso.Factura.id)

            ' The pago_ctacte is matched by the entry's proceso_id and attached only to the first
            ' payment of the invoice. It may be Nothing if no pago_ctacte matches.
            If ld.Proceso.Factura.lst_Pago.Count > 0 Then
                Dim pctacte As New pago_ctacte
                pctacte = lstPagosCtaCte.Find(Function(f) f.proceso_id = ld.proceso_id)
                ld.Proceso.Factura.lst_Pago.First.PagoCtaCte = pctacte
            End If

            ' With 3 of 8 entries done, 3*100/8 = 37.5, which Math.Round turns into 38%. DoEvents
            ' lets the window repaint during the loop.
            prgrssBar.Value += 1
            lblProgres.Text = "Cargando Contabilidad: " & Math.Round(prgrssBar.Value * 100 / prgrssBar.Maximum, 0) & "%"
            Application.DoEvents()
        Next
        Finally
            ' The Finally block closes the progress window even when linking an entry throws.
            frmProgres.Close()
        End Try

    End Sub

#End Region

End Class
