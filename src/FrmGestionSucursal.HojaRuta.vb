' Partial form code that drives the remitos grids and the hoja de ruta tab of the branch screen.
' Selecting a row binds the detail grids below it, context menus show or enable actions according
' to the selected record's state, and action buttons open reports, open dialogs or change the
' database. Every database change follows one pattern: Cls.IniciarTrn opens a transaction, the
' change runs, Cls.gettrn is committed, and on an exception it is rolled back and a message is
' shown. The list is reloaded only after a successful commit. The hoja de ruta filter links share
' the tipoHr field, which BuscarHojas passes to Cls.CargarHojas, and the visited flag on the links
' records the active filter so RecuperarLinkVisitado can replay it. Grids cascade from route sheet
' to vouchers to remito lines, and the DataBindingComplete handlers clear a child grid when its
' parent ends up empty.
Imports System.ComponentModel
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Localization
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Telerik.Reporting
Imports Telerik.ReportViewer.WinForms
Imports Telerik.Reporting.Drawing
Imports modEntities.ClsEnumerados.eTipoComprobante

Partial Public Class FrmGestionSucursal
    Inherits System.Windows.Forms.Form

#Region "REMITOS"

#Region "HEADER"

    ''' <summary>
    ''' Runs on every selection change of the remitos grid. With exactly one row selected it
    ''' publishes that remito as ClsModCompraRemito.Remito and loads its lines. With zero or several
    ''' rows it sets the shared remito to Nothing and empties both detail grids, so the shared
    ''' remito never points at a row that is no longer the single selection.
    ''' </summary>
    Private Sub dgvRemitos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRemitos.SelectionChanged
        If dgvRemitos.CurrentRow IsNot Nothing AndAlso dgvRemitos.SelectedRows.Count = 1 Then
            ' The shared remito is assigned before getRemitoLineas is called below, and
            ' remitoAnteriorSeleccionadoId keeps the id of the last remito shown.
            ClsModCompraRemito.Remito = CType(dgvRemitos.CurrentRow.DataBoundItem, remito)

            If remitoAnteriorSeleccionadoId <> ClsModCompraRemito.Remito.id Then
                remitoAnteriorSeleccionadoId = ClsModCompraRemito.Remito.id
            End If

            ' Exactly one of the two detail panels stays open: checked shows the grouped grid in
            ' Panel1, and unchecked shows the movement grid in Panel2.
            splDetalleRemito.Panel1Collapsed = Not chkRemitoLineaAgrupado.Checked
            splDetalleRemito.Panel2Collapsed = chkRemitoLineaAgrupado.Checked

            ' The same getRemitoLineas call feeds both views. The grouping flag decides the shape
            ' of the rows and which grid receives them, and in grouped mode the movement grid is
            ' also unbound.
            If chkRemitoLineaAgrupado.Checked Then
                dgvRemitoLineaAgrupado.DataSource = New SortList(Of remitoLineaViewModel)(ClsModCompraRemito.getRemitoLineas(chkRemitoLineaAgrupado.Checked))
                dgvRemitoLineaAgrupado.Sort(colRemitoAgrupadoDescripcion, ComponentModel.ListSortDirection.Ascending)
                dgvRemitoMovimientos.DataSource = Nothing
            Else
                dgvRemitoMovimientos.DataSource = New SortList(Of remitoLineaViewModel)(ClsModCompraRemito.getRemitoLineas(chkRemitoLineaAgrupado.Checked))
                dgvRemitoMovimientos.Sort(colRemitoMoviminentoCodigo, ComponentModel.ListSortDirection.Ascending)
                dgvRemitoMovimientos.Sort(colRemitoMoviminentoCodigo, ComponentModel.ListSortDirection.Ascending)
            End If
            gbxDetalleRemito.Text = "Detalle Remito Nro.: " & ClsModCompraRemito.Remito.num_remito
        Else
            ClsModCompraRemito.Remito = Nothing
            gbxDetalleRemito.Text = "Detalle"
            dgvRemitoLineaAgrupado.DataSource = Nothing
            dgvRemitoMovimientos.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Decides which actions the remitos menu offers for the current row, and with no current row
    ''' the menu does not open. Example: a remito with empty v_entregado, origin equal to the
    ''' session branch and sucursal_destino_id 0 shows Entregado and hides Anular. The same remito
    ''' with destination 7 hides Entregado and shows Anular. The two items are never visible
    ''' together, because one needs destination 0 and the other a destination above 0.
    ''' </summary>
    Private Sub cmsRemitos_Opening(sender As Object, e As CancelEventArgs) Handles cmsRemitos.Opening
        If dgvRemitos.CurrentRow IsNot Nothing Then
            With CType(dgvRemitos.CurrentRow.DataBoundItem, remito)
                If .v_entregado = "" And .sucursal_destino_id = 0 And .sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id Then
                    btnRemitoEntregado.Visible = True
                Else
                    btnRemitoEntregado.Visible = False
                End If

                If .v_entregado = "" And .sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id And .sucursal_destino_id > 0 Then
                    btnAnularRemito.Visible = True
                Else
                    btnAnularRemito.Visible = False
                End If
            End With
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Marks the selected remito as delivered inside one transaction. exito is set only after
    ''' Commit, and BuscarRemitos runs outside the Try, so an error while reloading the grid cannot
    ''' reach the Catch and call Rollback on a transaction that was already committed.
    ''' </summary>
    Private Sub btnRemitoEntregado_Click(sender As Object, e As EventArgs) Handles btnRemitoEntregado.Click
        If dgvRemitos.SelectedRows.Count = 1 Then
            Dim exito As Boolean = False
            Cls.IniciarTrn()
            Try
                Cls.EntregarRemito(CType(dgvRemitos.CurrentRow.DataBoundItem, remito))
                Cls.gettrn.Commit()
                exito = True
            Catch ex As Exception
                ' Any exception from EntregarRemito or Commit lands here, and the grid is not
                ' reloaded, so it keeps showing the remito as before.
                Cls.gettrn.Rollback()
                MessageBox.Show("Erro al entregar el remito", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            If exito Then
                BuscarRemitos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reprints the current remito with rptRemitoReposicion. PreguntarRemitoAgrupado returns a
    ''' nullable Boolean: Nothing ends the handler without a report, and any other value is passed
    ''' to CargarDatos as the grouping choice.
    ''' </summary>
    Private Sub btnRemReimprimir_Click(sender As Object, e As EventArgs) Handles btnRemReimprimir.Click
        If dgvRemitos.CurrentRow IsNot Nothing Then
            Dim esAgrupado As Boolean? = ClsRemito.PreguntarRemitoAgrupado()
            If Not esAgrupado Is Nothing Then
                Dim frm As New FrmConsultaReports()
                Dim reporte As New modReportes.rptRemitoReposicion
                reporte.CargarDatos(CType(dgvRemitos.CurrentRow.DataBoundItem, remito), esAgrupado.Value)
                ' Report is assigned before RefreshReport so the viewer renders the loaded data,
                ' and the report window then opens modelessly with Show.
                frm.ReportViewer1.Report = reporte
                frm.ReportViewer1.RefreshReport()
                frm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmRemitoCantidad through ClsPermisos.loadForm and reloads the remitos list only when
    ''' the dialog closes with OK.
    ''' </summary>
    Private Sub btnRemInterno_Click(sender As Object, e As EventArgs) Handles btnRemInterno.Click
        Dim frm As New FrmRemitoCantidad(ClsVariablesSesion.Instancia, True)
        Dim frmPermisos As Form = ClsPermisos.loadForm(frm, False)
        ' Must be cleared before ShowDialog, because a form that has an MDI parent cannot be shown
        ' modally.
        frmPermisos.MdiParent = Nothing 'obligamos a que se despliegue como dito y no Sdi como por defect
        If frmPermisos.ShowDialog() = DialogResult.OK Then
            BuscarRemitos()
        End If
    End Sub

    ''' <summary>
    ''' Cancels the current remito after a permission check and a confirmation. Precondition:
    ''' dgvRemitos has a current row, since CurrentRow is read before any check and
    ''' cmsRemitos_Opening cancels the menu otherwise.
    ''' </summary>
    Private Sub btnAnularRemito_Click(sender As Object, e As EventArgs) Handles btnAnularRemito.Click
        Dim anulador As New ClsRemito
        anulador.Remito = CType(dgvRemitos.CurrentRow.DataBoundItem, remito)

        ' EstaAutorizadoPara checks the "ANULAR_REMITO" permission for the session user; the
        ' remaining arguments are passed through as given.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ANULAR_REMITO", True, "", "Creado dinamicamente, agregar descripcion") _
        Then
            If MessageBox.Show("Esta seguro que desea anular el Remito Nro.: " & anulador.Remito.num_remito & " ?", "Anular Remito", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = MsgBoxResult.Ok Then
                If CType(dgvRemitos.CurrentRow.DataBoundItem, remito) IsNot Nothing Then
                    Cls.IniciarTrn()
                    Try
                        ' The cancel and delete handlers both call AnularRemitoCantidad and differ
                        ' only in the first argument, which is False here and True in
                        ' btnEliminarRemito_Click.
                        anulador.AnularRemitoCantidad(False, True)
                        Cls.gettrn.Commit()

                        MessageBox.Show("El Remito Nro.: " & anulador.Remito.num_remito & " se ha anulado con éxito.", "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        Cls.gettrn.Rollback()
                        MessageBox.Show("Error al intentar anular el remito." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as btnAnularRemito_Click, under the "ELIMINAR_REMITO" permission and with True as
    ''' the first argument of AnularRemitoCantidad. A failure rolls the transaction back and shows
    ''' the exception text.
    ''' </summary>
    Private Sub btnEliminarRemito_Click(sender As Object, e As EventArgs) Handles btnEliminarRemito.Click
        Dim eliminador As New ClsRemito
        eliminador.Remito = CType(dgvRemitos.CurrentRow.DataBoundItem, remito)

        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ELIMINAR_REMITO", True, "", "Creado dinamicamente, agregar descripcion") _
        Then
            If MessageBox.Show("Esta seguro que desea eliminar el Remito Nro.: " & eliminador.Remito.num_remito & " ?", "Anular Remito", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = MsgBoxResult.Ok Then
                If CType(dgvRemitos.CurrentRow.DataBoundItem, remito) IsNot Nothing Then
                    Cls.IniciarTrn()
                    Try
                        eliminador.AnularRemitoCantidad(True, True)
                        Cls.gettrn.Commit()

                        MessageBox.Show("El Remito Nro.: " & eliminador.Remito.num_remito & "se ha eliminado con éxito.", "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        Cls.gettrn.Rollback()
                        MessageBox.Show("Error al intentar eliminar el remito." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Export runs only when the grid has rows, so DataGridView2Excel is never handed an empty
    ''' grid.
    ''' </summary>
    Private Sub ExportarRemitosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportarRemitosToolStripMenuItem.Click
        If dgvRemitos.RowCount > 0 Then
            DataGridView2Excel(dgvRemitos)
        End If
    End Sub

    ''' <summary>
    ''' Called after every rebind of the remitos grid, including the rebinds BuscarRemitos causes,
    ''' so PintarRemitos reapplies its styling to the new rows.
    ''' </summary>
    Private Sub dgvRemitos_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvRemitos.DataBindingComplete
        PintarRemitos()
    End Sub
#End Region


#Region "HOJA DE RUTAS"

    ''' <summary>
    ''' Reloads Cls.lstHojaRuta for the chosen date range and the current tipoHr filter, then binds
    ''' it wrapped in a new SortList. Setting the source to Nothing first detaches the grid from the
    ''' previous list before the new one is bound.
    ''' </summary>
    Private Sub BuscarHojas()
        Cls.CargarHojas(dtpDesdeHoja.Value, dtpHastaHoja.Value, tipoHr)
        dgvHojaRuta.DataSource = Nothing
        dgvHojaRuta.DataSource = New SortList(Of hoja_ruta)(Cls.lstHojaRuta)
        dgvHojaRuta.Refresh()
    End Sub

    ''' <summary>
    ''' Filter link for all route sheets. Its text turns bold and the others regular, and tipoHr
    ''' becomes "todas" before BuscarHojas so the search uses it. The status column is shown, and
    ''' the date column is bound to fechahora under the header "Creada".
    ''' </summary>
    Private Sub lklTodas_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklTodas.LinkClicked
        lklTodas.Font = New Font("Verdana", 10, FontStyle.Bold)
        lklLibres.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklDespachadas.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklLiquidadas.Font = New Font("Verdana", 10, FontStyle.Regular)
        tipoHr = "todas"
        BuscarHojas()
        colHRSeleccionada.Visible = False
        colHrEstado.Visible = True
        DataGridViewTbxColFecha.HeaderText = "Creada"
        DataGridViewTbxColFecha.DataPropertyName = "fechahora"
        LinkVisitado("todas")

    End Sub

    ''' <summary>
    ''' Same steps for "libres". Only this view shows the colHRSeleccionada column, which
    ''' dgvHojaRuta_CellMouseClick toggles. The status column is hidden and the date column stays on
    ''' fechahora.
    ''' </summary>
    Private Sub lklLibres_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklLibres.LinkClicked
        lklLibres.Font = New Font("Verdana", 10, FontStyle.Bold)
        lklTodas.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklDespachadas.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklLiquidadas.Font = New Font("Verdana", 10, FontStyle.Regular)
        tipoHr = "libres"
        BuscarHojas()
        colHRSeleccionada.Visible = True
        colHrEstado.Visible = False
        DataGridViewTbxColFecha.HeaderText = "Creada"
        DataGridViewTbxColFecha.DataPropertyName = "fechahora"
        LinkVisitado("libres")
    End Sub

    ''' <summary>
    ''' Same steps for "despachadas". The date column is rebound to the despachada property, so it
    ''' shows dispatch dates instead of creation dates, and both the selection and status columns
    ''' are hidden.
    ''' </summary>
    Private Sub lklDespachadas_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklDespachadas.LinkClicked
        lklDespachadas.Font = New Font("Verdana", 10, FontStyle.Bold)
        lklTodas.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklLibres.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklLiquidadas.Font = New Font("Verdana", 10, FontStyle.Regular)
        tipoHr = "despachadas"
        BuscarHojas()
        colHRSeleccionada.Visible = False
        colHrEstado.Visible = False
        DataGridViewTbxColFecha.HeaderText = "Despachada"
        DataGridViewTbxColFecha.DataPropertyName = "despachada"
        LinkVisitado("despachadas")
    End Sub

    ''' <summary>
    ''' Same steps for "liquidadas". The date column is rebound to liquidada, and both extra columns
    ''' are hidden.
    ''' </summary>
    Private Sub lklLiquidadas_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklLiquidadas.LinkClicked
        lklLiquidadas.Font = New Font("Verdana", 10, FontStyle.Bold)
        lklTodas.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklLibres.Font = New Font("Verdana", 10, FontStyle.Regular)
        lklDespachadas.Font = New Font("Verdana", 10, FontStyle.Regular)
        tipoHr = "liquidadas"
        BuscarHojas()
        colHRSeleccionada.Visible = False
        colHrEstado.Visible = False
        DataGridViewTbxColFecha.HeaderText = "Liquidada"
        DataGridViewTbxColFecha.DataPropertyName = "liquidada"
        LinkVisitado("liquidadas")
    End Sub

    ''' <summary>
    ''' Clears the visited flag on all four filter links and sets it on the one named, so at most
    ''' one link is marked at a time. An unknown name leaves all four unmarked. This flag is the
    ''' only record of the active filter that RecuperarLinkVisitado reads.
    ''' </summary>
    Private Sub LinkVisitado(ByVal link As String)
        lklTodas.LinkVisited = False
        lklLibres.LinkVisited = False
        lklDespachadas.LinkVisited = False
        lklLiquidadas.LinkVisited = False
        Select Case link
            Case "todas"
                lklTodas.LinkVisited = True
            Case "libres"
                lklLibres.LinkVisited = True
            Case "despachadas"
                lklDespachadas.LinkVisited = True
            Case "liquidadas"
                lklLiquidadas.LinkVisited = True
        End Select
    End Sub

    ''' <summary>
    ''' Reruns the search with the current dates and the filter already held in tipoHr, without
    ''' changing the column layout.
    ''' </summary>
    Private Sub btnBuscarHoja_Click(sender As Object, e As EventArgs) Handles btnBuscarHoja.Click
        BuscarHojas()
    End Sub

    ''' <summary>
    ''' Binds the vouchers of the current route sheet, and empties the voucher grid when there is no
    ''' current row.
    ''' </summary>
    Private Sub dgvHojaRuta_SelectionChanged(sender As Object, e As EventArgs) Handles dgvHojaRuta.SelectionChanged

        If dgvHojaRuta.CurrentRow IsNot Nothing Then
            dgvComprobantesHoja.DataSource = New SortList(Of hoja_ruta_comprobante)(CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta).lstHojaRutaComprobante)
        Else
            dgvComprobantesHoja.DataSource = Nothing
        End If
    End Sub

    Private Sub btnModificarHoja_Click(sender As Object, e As EventArgs) Handles btnModificarHoja.Click
    End Sub

    ''' <summary>
    ''' Replays the handler of the marked filter link, which restores tipoHr and the column layout
    ''' and reruns the search. The handlers receive Nothing for sender and e, and none of them reads
    ''' either one. When no link is marked, the Else branch picks the liquidadas view.
    ''' </summary>
    Private Sub RecuperarLinkVisitado()
        If lklTodas.LinkVisited Then
            lklTodas_LinkClicked(Nothing, Nothing)
        ElseIf lklLibres.LinkVisited Then
            lklLibres_LinkClicked(Nothing, Nothing)
        ElseIf lklDespachadas.LinkVisited Then
            lklDespachadas_LinkClicked(Nothing, Nothing)
        Else
            lklLiquidadas_LinkClicked(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnNuevaHojaRuta_Click(sender As Object, e As EventArgs) Handles btnNuevaHojaRuta.Click
    End Sub

    Private Sub btnLiquidarHoja_Click(sender As Object, e As EventArgs) Handles btnLiquidarHoja.Click
    End Sub

    ''' <summary>
    ''' Starts by disabling every menu item, then enables items according to the sheet's state, so
    ''' with no current row every item stays disabled. Example: a sheet with v_despachada True and
    ''' v_liquidada False ends with carga, comprobantes and remitos printing enabled, plus Deshacer
    ''' and Liquidar. A liquidated sheet turns the comprobantes item off again and adds
    ''' btnImprimirLiquidacion.
    ''' </summary>
    Private Sub cmsHojaRuta_Opening(sender As Object, e As CancelEventArgs) Handles cmsHojaRuta.Opening

        'Todo deshabilitado.
        For Each item In cmsHojaRuta.Items
            CType(item, ToolStripItem).Enabled = False
        Next
        If dgvHojaRuta.CurrentRow IsNot Nothing Then
            With CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta)

                'Habilitaciones Normales.
                btnHojaCarga.Enabled = True
                btnHojaDeComprobantes.Enabled = True
                btnImprimirRemitos.Enabled = True

                'Hoja Creada y sin despachar
                If (Not .v_despachada And Not .v_liquidada) Then
                    btnModificarHoja.Enabled = True
                    btnSIUT.Enabled = True
                    btnDespachar.Enabled = True
                    btnEliminarHojaDeRuta.Enabled = True
                End If

                'Hoja Despachada
                If (.v_despachada And Not .v_liquidada) Then
                    btnDeshacerCambios.Enabled = True
                    btnLiquidarHoja.Enabled = True
                End If

                'Hoja Liquidada
                If (.v_liquidada) Then
                    btnHojaDeComprobantes.Enabled = False
                    btnImprimirLiquidacion.Enabled = True
                    btnImprimirRemitos.Enabled = True
                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' Dispatches the current route sheet through Cls.ActualizarHojaRuta inside a transaction, with
    ''' a current row in dgvHojaRuta as a precondition. On success it shows the sheet number and
    ''' switches to the despachadas view, which reloads the list. On failure the transaction is
    ''' rolled back and the list is left as it was.
    ''' </summary>
    Private Sub btnDespachar_Click(sender As Object, e As EventArgs) Handles btnDespachar.Click
        If CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta) IsNot Nothing Then
            Dim actualizado As Boolean = False
            Try
                Cls.IniciarTrn()
                Cls.ActualizarHojaRuta(CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta))
                Cls.gettrn.Commit()
                actualizado = True
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show("A ocurrido un error. No se ha podido despachar la hoja de ruta." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            If actualizado Then
                ' The number is read from the current row before the view switch below rebinds the
                ' grid.
                DialogResult = MessageBox.Show("La Hoja de Ruta nº: " & CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta).nro & " ha sido despachada correctamente", "Aviso Hoja de Ruta", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lklDespachadas_LinkClicked(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the product load report for the current sheet from the session data, and opens the
    ''' report window modelessly.
    ''' </summary>
    Private Sub btnHojaCarga_Click(sender As Object, e As EventArgs) Handles btnHojaCarga.Click
        If CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta) IsNot Nothing Then
            Dim frm As New FrmConsultaReports()
            Dim reporte As New modReportes.rptHojaDeRutaCargaDeProductos
            reporte.CargarDatos(ClsVariablesSesion.Instancia, CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta))
            frm.ReportViewer1.Report = reporte
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Prints every remito linked to the current sheet, loaded by the sheet's id through
    ''' remito.FillListByHojaDeRuta.
    ''' </summary>
    Private Sub ImprimirRemitosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnImprimirRemitos.Click
        If CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta) IsNot Nothing Then
            Dim frm As New FrmConsultaReports()
            Dim reporte As New modReportes.rptRemitoCantidadACliente
            reporte.CargarDatos(ClsVariablesSesion.Instancia, modEntities.remito.FillListByHojaDeRuta(CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta).id))
            frm.ReportViewer1.Report = reporte
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Prints the vouchers of the current sheet with rptComprobantesHojaDeRuta.
    ''' </summary>
    Private Sub HojaDeComprobantesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnHojaDeComprobantes.Click
        If CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta) IsNot Nothing Then
            Dim frm As New FrmConsultaReports()
            Dim reporte As New modReportes.rptComprobantesHojaDeRuta
            reporte.CargarDatos(CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta))
            frm.ReportViewer1.Report = reporte
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End If
    End Sub

    Private Sub btnDeshacerCambios_Click(sender As Object, e As EventArgs) Handles btnDeshacerCambios.Click
    End Sub

    ''' <summary>
    ''' Loads rptComprobantesHojaDeRuta for the current sheet, the same report class the
    ''' comprobantes menu item uses.
    ''' </summary>
    Private Sub btnImprimirLiquidacion_Click(sender As Object, e As EventArgs) Handles btnImprimirLiquidacion.Click
        If CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta) IsNot Nothing Then
            Dim frm As New FrmConsultaReports()
            Dim reporte As New modReportes.rptComprobantesHojaDeRuta
            reporte.CargarDatos(CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta))
            frm.ReportViewer1.Report = reporte
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End If
    End Sub

    Private Sub btnEliminarHojaDeRuta_Click(sender As Object, e As EventArgs) Handles btnEliminarHojaDeRuta.Click

    End Sub

    ''' <summary>
    ''' Toggles the sheet's v_Seleccionada flag when a data cell of the selection column is clicked.
    ''' RowIndex -1 is the header row and is ignored, and the column is visible only in the libres
    ''' view.
    ''' </summary>
    Private Sub dgvHojaRuta_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvHojaRuta.CellMouseClick
        If e.RowIndex > -1 And e.ColumnIndex = colHRSeleccionada.Index Then
            CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta).v_Seleccionada = Not CType(dgvHojaRuta.CurrentRow.DataBoundItem, hoja_ruta).v_Seleccionada
        End If
    End Sub

    Private Sub btnGenerarPtodInteres_Click(sender As Object, e As EventArgs) Handles btnGenerarPtodInteres.Click

    End Sub

    Private Sub btnGenerarHojasRuta_Click(sender As Object, e As EventArgs) Handles btnGenerarHojasRuta.Click

    End Sub

    ''' <summary>
    ''' When a search returns no sheets, the voucher grid is cleared here so it cannot keep showing
    ''' vouchers of a sheet that is no longer listed.
    ''' </summary>
    Private Sub dgvHojaRuta_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvHojaRuta.DataBindingComplete
        If dgvHojaRuta.RowCount = 0 Then
            dgvComprobantesHoja.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shows the remito lines behind the current voucher. The RowCount &gt; 0 guard means an empty
    ''' voucher grid also empties the line grid.
    ''' </summary>
    Private Sub dgvComprobantesHoja_SelectionChanged(sender As Object, e As EventArgs) Handles dgvComprobantesHoja.SelectionChanged
        If dgvComprobantesHoja.RowCount > 0 Then
            dgvHRcomprobantesDetalle.DataSource = CType(dgvComprobantesHoja.CurrentRow.DataBoundItem, hoja_ruta_comprobante).Remito.lst_RemitoLinea
        Else
            dgvHRcomprobantesDetalle.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same rule one level down: an empty voucher list empties the remito line grid.
    ''' </summary>
    Private Sub dgvComprobantesHoja_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvComprobantesHoja.DataBindingComplete
        If dgvComprobantesHoja.RowCount = 0 Then
            dgvHRcomprobantesDetalle.DataSource = Nothing
        End If
    End Sub

    Private Sub btnExportar_Click(sender As Object, e As EventArgs) Handles btnExportar.Click
        If dgvRemitoLineaRepoAgrupado.RowCount > 0 Then
            DataGridView2Excel(dgvRemitoLineaRepoAgrupado)
        End If
    End Sub

    ''' <summary>
    ''' Opens the stock detail for the product of the current grouped line within the current
    ''' reposición, so both grids need a current row. The dialog is shown modally, which is why it
    ''' is detached from the MDI parent first.
    ''' </summary>
    Private Sub btnRepoLinVerAgrupacion_Click(sender As Object, e As EventArgs) Handles btnRepoLinVerAgrupacion.Click
        Dim frmPermisos As Form = ClsPermisos.loadForm(New DlgProductoStkDetalle(Cls.BuscarProductosStockRemitoLineaAgrupado(CType(dgvReposiciones.CurrentRow.DataBoundItem, remito).id, CType(dgvRemitoLineaRepoAgrupado.CurrentRow.DataBoundItem, remitoLineaViewModel).producto_id), False), True)
        frmPermisos.MdiParent = Nothing 'obligamos a que se despliegue como dito y no Sdi como por defect
        frmPermisos.ShowDialog()
    End Sub

    Private Sub btnExportarRemitoLn_Click(sender As Object, e As EventArgs) Handles btnExportarRemitoLn.Click
        If dgvRemitoLineaAgrupado.RowCount > 0 Then
            DataGridView2Excel(dgvRemitoLineaAgrupado)
        End If
    End Sub

    ''' <summary>
    ''' Edits the observaciones of the current reposición remito. The input limit is the column
    ''' length read from the database for remito.observaciones, and the dialog returns the text in
    ''' Tag. Empty text is saved only after a Yes confirmation, and the reposiciones list is
    ''' reloaded after each save.
    ''' </summary>
    Private Sub ObservacionesCargarModficarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObservacionesCargarModficarToolStripMenuItem.Click
        If dgvReposiciones.CurrentRow IsNot Nothing Then
            Dim remitoSel As remito = CType(dgvReposiciones.CurrentRow.DataBoundItem, remito)
            Dim length As Decimal = CDec(ClsEnumerados.Instancia.getLengthColumn("remito", "observaciones"))
            Dim frmIngresor As New FrmIngresar("", "Observaciones", remitoSel.observaciones, "S"c, length, False, False)
            If frmIngresor.ShowDialog = DialogResult.OK Then
                If frmIngresor.Tag.Length > 0 Then
                    remitoSel.observaciones = frmIngresor.Tag
                    remitoSel.Update(Cls.getConn, Nothing)
                    BuscarReposiciones()
                Else
                    If MessageBox.Show("¿Esta seguro que desea guardar una observación vacía?", "Guardar observaciones Remito", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                        remitoSel.observaciones = frmIngresor.Tag
                        remitoSel.Update(Cls.getConn, Nothing)
                        BuscarReposiciones()
                    End If
                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Same observations editor for the remitos grid. It differs only in the grid it reads and in
    ''' reloading with BuscarRemitos.
    ''' </summary>
    Private Sub ObservacionesCargarModificarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObservacionesCargarModificarToolStripMenuItem.Click
        If dgvRemitos.CurrentRow IsNot Nothing Then
            Dim remitoSel As remito = CType(dgvRemitos.CurrentRow.DataBoundItem, remito)
            Dim length As Decimal = CDec(ClsEnumerados.Instancia.getLengthColumn("remito", "observaciones"))
            Dim frmIngresor As New FrmIngresar("", "Observaciones", remitoSel.observaciones, "S"c, length, False, False)
            If frmIngresor.ShowDialog = DialogResult.OK Then
                If frmIngresor.Tag.Length > 0 Then
                    remitoSel.observaciones = frmIngresor.Tag
                    remitoSel.Update(Cls.getConn, Nothing)
                    BuscarRemitos()
                Else
                    If MessageBox.Show("¿Esta seguro que desea guardar una observación vacía?", "Guardar observaciones Remito", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                        remitoSel.observaciones = frmIngresor.Tag
                        remitoSel.Update(Cls.getConn, Nothing)
                        BuscarRemitos()
                    End If
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Shows Anular only for remitos not yet delivered that were sent from the session branch to
    ''' another branch, meaning destination above 0. With no current row the menu is cancelled.
    ''' </summary>
    Private Sub cmsReposiciones_Opening(sender As Object, e As CancelEventArgs) Handles cmsReposiciones.Opening
        If dgvReposiciones.CurrentRow IsNot Nothing Then
            With CType(dgvReposiciones.CurrentRow.DataBoundItem, remito)
                If .v_entregado = "" And .sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id And .sucursal_destino_id > 0 Then
                    btnAnularRepo.Visible = True
                Else
                    btnAnularRepo.Visible = False
                End If

            End With
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' All four line actions need at least one selected grouped line. With zero selected all four
    ''' are disabled, and with one or more all four are enabled.
    ''' </summary>
    Private Sub CmdRepoLineas_Opening(sender As Object, e As CancelEventArgs) Handles cmdRepoLineas.Opening
        Dim cant As Integer = dgvRemitoLineaRepoAgrupado.SelectedRows.Count
        btnExportar.Enabled = (Not cant = 0)
        btnRepoLinVerAgrupacion.Enabled = (Not cant = 0)
        btnReposicionLineaImprimirEtiqueta.Enabled = (Not cant = 0)
        btnReposicionLineaImprimirEtiquetaID.Enabled = (Not cant = 0)
    End Sub

    ''' <summary>
    ''' Same rule for the movement grid: both label printing items need at least one selected row.
    ''' </summary>
    Private Sub CmsRemitoRepoMovimientos_Opening(sender As Object, e As CancelEventArgs) Handles cmsRemitoRepoMovimientos.Opening
        Dim cant As Integer = dgvRemitoMovimientoRepo.SelectedRows.Count

        btnRemitoRepoMovimientosImprimirEtiqueta.Enabled = (Not cant = 0)
        btnRemitoRepoMovimientosImprimirIDS.Enabled = (Not cant = 0)

    End Sub

#End Region


#End Region


End Class
