' Builds a stock transfer between two depots of the current branch. The user picks an origin and a
' destination depot, each filtered by its sector combo, then adds stock units from the origin into
' Cls.lst_ProductoStk, the flat list of units that every handler shares. ActualizarGrilla groups
' that list into grid rows and refreshes the grouping window. Each rebind raises
' DataBindingComplete, which locks or unlocks the depot choices and recomputes the totals.
' Confirming validates the form, persists inside a transaction, offers the report and label
' printing, and then resets the shared state.
Imports System.ComponentModel
Imports modEntities
Imports modEstilos
Imports modFunciones
Imports modPermisos
Imports modReportes
Imports modStock
Imports modTesoreria


Public Class FrmReposicion
    ''' <summary>
    ''' Cls carries the state every handler works on: the remito, both selected depots and
    ''' lst_ProductoStk, where each entry is one stock unit, not one product line.
    ''' </summary>
    Public Cls As New ClsRemito
    Private bgsLinea As New BindingSource
    Dim guardar As Boolean = True
    ''' <summary>
    ''' Stays False until Load finishes, so the SelectedIndexChanged events raised while the sector
    ''' combos are bound do not open the depot dialogs.
    ''' </summary>
    Dim terminoLoad = False
    ''' <summary>
    ''' Set by ActualizarGrilla before the grid is rebound, and read by CalcularTotales when the
    ''' rebind raises DataBindingComplete.
    ''' </summary>
    Private TotalPrecio As Decimal
    ''' <summary>
    ''' Non-modal window showing the units behind the selected row; btnVerAgrupacion toggles it, and
    ''' a new instance is created each time it is reopened.
    ''' </summary>
    Friend WithEvents DlgVerAgrupacion As DlgProductoStkDetalle = New DlgProductoStkDetalle(True, 0, False)

    Private Sub FrmRemito_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        btnBuscarStockActual.Image = My.Resources.buscar

        ' Shows the number the transfer is expected to get, built from the branch number and
        ' ReturnLastNroReposicion; it is rebuilt inside the save transaction, so the saved number
        ' can differ if another transfer is saved first.
        lblNroReposicion.Text = CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True) & "-" & CerosAIzq(Cls.Remito.ReturnLastNroReposicion, 8, "0", True)

        lblTotalProd.Text = "Cant.Productos: "
        lblValorRemito.Text = "Valor Total: "

        ' Links the search control to the product grid; the control is only shown after F3 is
        ' pressed.
        ucBuscador.Grilla = dgvProductos

        With cbxSectorOrigen
            .ValueMember = "id"
            .DisplayMember = "nombre"
            .DataSource = Cls.GetSectores(ClsVariablesSesion.Instancia.Sucursal, False)
        End With

        With cbxSectorDestino
            .ValueMember = "id"
            .DisplayMember = "nombre"
            .DataSource = Cls.GetSectores(ClsVariablesSesion.Instancia.Sucursal, False)
        End With

        ' The grid shows only the designer columns, which bind to the properties of the anonymous
        ' rows built in ActualizarGrilla.
        dgvProductos.AutoGenerateColumns = False

        ControlFiltroProductoStkID()

        ' Focus starts on the origin depot because product search stays disabled until an origin
        ' depot is chosen.
        Me.ActiveControl = btnBuscarDepositoOrigen
        btnBuscarDepositoOrigen.Focus()
        terminoLoad = True
    End Sub

    Private Sub ControlFiltroProductoStkID()
        ' The parameter defaults to 0, so the ID filter stays hidden unless it is configured.
        chkBuscarID.Visible = CBool(parametro.GetValor("CHECK FILTRO PRODUCTO STK ID", 0, "Determina si muestra el filtro para buscar por producto_stk_id"))
    End Sub
#Region " Productos"

    ''' <summary>
    ''' With the ID filter checked and numeric text, first tries a direct lookup of one unit in the
    ''' origin depot; a hit (id &gt; 0) is added alone and the dialog is skipped, otherwise it falls
    ''' through to the multi-select dialog with the same text.
    ''' </summary>
    Private Sub btnBuscarProducto_Click(sender As Object, e As System.EventArgs) Handles btnBuscarProducto.Click

        Dim cls2 As New ClsProductoStkExt

        ' TextLength is an Integer used as a Boolean, so an empty box (0) skips the direct lookup.
        If chkBuscarID.Checked AndAlso txtBuscar.TextLength Then
            If IsNumeric(txtBuscar.Text) Then
                cls2.BuscarProductoStk(txtBuscar.Text, Cls.lst_ProductoStk, Cls.DepositoOrigenSeleccionado, False, Nothing)
                If cls2.Producto_Stk.id > 0 Then
                    Dim aux As New List(Of producto_stk)
                    aux.Add(cls2.Producto_Stk)
                    ActualizarGrilla(aux)
                    txtBuscar.Text = ""
                    txtBuscar.Focus()
                    Exit Sub
                End If
            End If

        End If

        'Abre el Dialogo de los Productos de Stock
        Dim frm1 As Form = ClsPermisos.loadMForm(New DlgProductoStkDeposito(cls2.ProductosStk_Buscados, True, txtBuscar.Text, True, Cls.lst_ProductoStk, Cls.DepositoOrigenSeleccionado, False, True, False, False, False, 1, Nothing, chkBuscarID.Checked, chkOrdenarDescendente.Checked, Nothing, 0, False, False, Nothing, True, Nothing))

        ' Clearing MdiParent is needed because WinForms refuses to show an MDI child modally with
        ' ShowDialog.
        frm1.MdiParent = Nothing
        If frm1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The dialog returns the chosen units through its Tag as a List(Of producto_stk).
            Dim lstPs As List(Of producto_stk) = CType(frm1.Tag, List(Of producto_stk))
            If lstPs.Count > 0 Then
                ActualizarGrilla(lstPs)
                txtBuscar.Text = ""
                txtBuscar.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first open form whose Name matches exactly, or Nothing when none does.
    ''' </summary>
    Private Function CheckForm(ByVal nombreForm As String) As Form
        For Each f As Form In Application.OpenForms
            If f.Name = nombreForm Then Return f
        Next
        Return Nothing
    End Function

    'Actualiza toda la grilla
    Private Sub ActualizarGrilla(Optional lstAuxProductoStk As List(Of producto_stk) = Nothing, Optional optimizar As Boolean = True)

        'Agrega los productos seleccionados en la anterior asignación (si los hubiere) a los ya pre-existentes.
        If Not lstAuxProductoStk Is Nothing Then
            'Optimiza los datos de los id que se traen con sus respectivos costos.
            OptimizarLista(lstAuxProductoStk)
            'Agrega los productos nuevos a la lista que ya contiene.
            Cls.lst_ProductoStk.AddRange(lstAuxProductoStk)
        Else
            ' Without new units, optimizar decides whether calculation data is reloaded for the
            ' whole list; the removal paths pass False because their units were already loaded.
            If optimizar Then
                'Optimiza los datos de los id que se traen con sus respectivos costos.
                OptimizarLista(Cls.lst_ProductoStk)
            End If

        End If

        'Agrupa los productos y devuelve la informacion necesaria para mostrar en la grilla.
        'De esta manera la grilla no se ve mal.
        Dim lst2 = (From p In Cls.lst_ProductoStk
                    Group By p.producto_id, p.v_deposito_id Into Group
                    ). _
            Select(Function(x) New With {.id = x.Group.First.id,
                                         .cantidad = x.Group.Count,
                                         .descripcion = x.Group.First.descripcion,
                                         .cod_bar = x.Group.First.cod_bar,
                                         .v_PrecioPublico = x.Group.First.v_PrecioPublico,
                                         .producto_id = x.Group.First.producto_id,
                                         .v_Deposito = x.Group.First.v_Deposito,
                                         .v_stock = GetCantidadEnStock(x.Group.First.producto_id),
                                         .lstPS = x.Group.ToList,
                                         .Producto = x.Group.First.Producto
                                         }).Reverse.ToList

        'Costo total de todos los productos
        TotalPrecio = Math.Round(lst2.Sum(Function(x) x.cantidad * x.v_PrecioPublico), 2)

        ' Each row is one (producto_id, v_deposito_id) group: cantidad is the unit count, id,
        ' description and price come from the first unit, and lstPS keeps the group's units for
        ' the row handlers. Groups follow first appearance and are then reversed, so three units
        ' of product 10 followed by one of product 20 give product 20 (cantidad 1) first, then
        ' product 10 (cantidad 3), with total 3*price10 + price20 rounded to 2 decimals.
        Me.dgvProductos.DataSource = lst2
        ' A Nothing sender never opens or closes the grouping window; it only reloads that window
        ' if it is already visible.
        btnVerAgrupacion_Click(Nothing, Nothing)
    End Sub

    'Determina la cantidad de stock en el Deposito destino que hay de un producto especifico
    Private Function GetCantidadEnStock(ProductoId As Integer) As Integer

        ' Runs one query per grid row on every refresh, asking for this product's stock units in
        ' the destination depot.
        Dim lstAux = producto_stk.FillListByParameters(True, "", "", "", "", "", 0, 0, Cls.DepositoDestinoSeleccionado.id, True, 0, "", False, False, Nothing, "", ProductoId, 0, Nothing, False, Nothing, False, Nothing, Date.MinValue, Date.MinValue, False, 0, False, 0D, Nothing, Nothing)
        ' The count acts as a Boolean: when no rows are found the result is 0, otherwise it is the
        ' cantidad of the first row only, not a sum over the rows.
        Return If(lstAux.Count, lstAux.FirstOrDefault.cantidad, lstAux.Count)

    End Function

    Private Sub OptimizarLista(lstPs As List(Of producto_stk))
        ' Collecting distinct product ids lets all calculation rows load in one query; each unit
        ' and its Producto then receive only the rows for their own product.
        Dim PIds = (From ps In lstPs Select ps.producto_id Distinct).ToList
        Dim lstPcalc = producto_calculo.FillListByProductoIds(PIds)

        For Each ps In lstPs
            ps.lstProductoCalculo = lstPcalc.FindAll(Function(x) x.producto_id = ps.producto_id)
            ps.Producto.lstProductoCalculo = lstPcalc.FindAll(Function(x) x.producto_id = ps.producto_id)
        Next
    End Sub

    'Busca los productos Stk que hubiera en el destino
    Private Sub btnBuscarStockActual_Click(sender As Object, e As EventArgs) Handles btnBuscarStockActual.Click
        ' DataBoundItem is read late-bound because the rows are anonymous types; this needs a
        ' current row and returns the product's units now in the origin depot.
        Dim lstPs = New ClsProductoStkExt().getStockActualProducto(dgvProductos.CurrentRow.DataBoundItem.producto_id,
                                                                   Cls.DepositoOrigenSeleccionado.id)
        If lstPs.Count Then
            Dim CantStk = dgvProductos.CurrentRow.DataBoundItem.cantidad
            ' The dialog gets every available unit plus the row's current count, and the units
            ' already in the row are checked beforehand.
            Dim frm = New DlgProductoStkDetalle(lstPs, CantStk, False)
            Dim lstPsSelect As List(Of producto_stk) = dgvProductos.CurrentRow.DataBoundItem.lstPS
            frm.ProductosStkSeleccionarPorDefecto(lstPsSelect)
            frm.MdiParent = Nothing

            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim ProductosSelegidos = CType(frm.Tag, List(Of producto_stk))
                Dim diferencia As Integer = 0

                'Si se sacó de la lista algún PS, lo saco
                For Each PsOriginal In lstPsSelect
                    ' Units that were in the row but are unchecked in the dialog leave the shared
                    ' list; Remove matches the same object instance.
                    If ProductosSelegidos.Exists(Function(x) x.id = PsOriginal.id) = False Then
                        Cls.lst_ProductoStk.Remove(PsOriginal)
                    End If
                Next

                'En caso de que haya tildado mas de la cantidad original (Por el change de arriba),
                'agrego los que se hayan tildado de mas
                For Each PsNuevos In ProductosSelegidos
                    ' Checked units are added only when their id is not already present, so a unit
                    ' cannot appear twice.
                    If Cls.lst_ProductoStk.Exists(Function(x) x.id = PsNuevos.id) = False Then
                        Cls.lst_ProductoStk.Add(PsNuevos)
                    End If
                Next

                'Me fijo si saco mas de lo que ingresó (Para informarle al usuario)
                diferencia = lstPsSelect.Count - ProductosSelegidos.Count

                ' If a row had 5 units and 3 stay checked, diferencia is 2 and the user is told;
                ' checking more than before makes it negative and shows nothing.
                If diferencia > 0 Then
                    MessageBox.Show("Se quitaron " & diferencia & " unidades porque no indicó el stock.")
                End If

                ' No calculation reload here; the rows are rebuilt from the list as it now stands.
                ActualizarGrilla(Nothing, False)

            End If
        Else
            MessageBox.Show("No se encontró stock disponible en el depósito de origen.",
                            "Atención",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
        End If

    End Sub
#End Region

#Region " Grilla"

    ''' <summary>
    ''' A row holding a single unit is removed directly; for several units the dialog picks which
    ''' ones, and cancelling yields an empty list, so nothing is removed.
    ''' </summary>
    Private Sub btnQuitarLinea_Click(sender As Object, e As EventArgs) Handles btnQuitarLinea.Click
        'Obtiene la cantidad que se devuelve al hacer click en la línea. Si es mayor a una, pregunta cuantas se van a devolver.
        Dim lstPs As List(Of producto_stk) = dgvProductos.CurrentRow.DataBoundItem.lstPS
        If lstPs.Count > 1 Then

            Dim frm As Form = ClsPermisos.loadForm(New DlgProductoStkDetalle(lstPs, lstPs.Count, False), True)

            frm.MdiParent = Nothing 'Fix Control repetidos

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                lstPs = CType(frm.Tag, List(Of producto_stk))
            Else
                lstPs = New List(Of producto_stk)
            End If

        End If

        For Each ProductoStk In lstPs
            ' RemoveAll by id drops every entry carrying that unit id.
            Cls.lst_ProductoStk.RemoveAll(Function(x) x.id = ProductoStk.id)
        Next

        ActualizarGrilla(Nothing, False)
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As System.EventArgs) Handles btnConfirmar.Click

        ' ValidateChildren runs lblDepositoDestino_Validating, which blocks saving when both
        ' depots share an id, including when neither is set and both are 0.
        If Not Me.ValidateChildren Then Exit Sub

        If MessageBox.Show("Desea enviar los siguientes productos del depósito " & Cls.DepositoOrigenSeleccionado.nombre & " al depósito " & Cls.DepositoDestinoSeleccionado.nombre & "?", "Confirmación", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

            If Not Cls.DepositoOrigenSeleccionado.id = Cls.DepositoDestinoSeleccionado.id Then

                Dim resultado As Boolean = False
                Dim FrmCarga As New Form

                ' The transaction opens before the Try so that Commit and Rollback both act on it;
                ' any exception while persisting undoes the whole transfer.
                Cls.IniciarTrn()

                Try

                    FrmCarga = CargarBarraDeProgreso()

                    ' The number is read again inside the transaction so the stored remito gets
                    ' the value current at save time.
                    Cls.Remito.num_remito = CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True) & "-" & CerosAIzq(Cls.Remito.ReturnLastNroReposicion, 8, "0", True)

                    Cls.PersistirReposicion(Cls.DepositoOrigenSeleccionado, Cls.DepositoDestinoSeleccionado, False, txtObservaciones.Text)

                    Cls.gettrn.Commit()
                    resultado = True
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    CerrarBarraDeProgreso(FrmCarga)
                    MessageBox.Show(My.Resources.ERROR_GUARDAR & vbCrLf & ex.Message, "Atención", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

                CerrarBarraDeProgreso(FrmCarga)

                If resultado Then
                    txtObservaciones.Clear()

                    Cls.Remito.lst_RemitoLinea = Nothing

                    Dim reporte As New FrmConsultaReports
                    Dim InfCbte As New rptRemitoReposicion

                    ' A Nothing result means the user declined the report; otherwise its value
                    ' chooses the grouped or ungrouped layout.
                    Dim agrupado = ClsRemito.PreguntarRemitoAgrupado()

                    If agrupado IsNot Nothing Then
                        InfCbte.CargarDatos(Cls.Remito, agrupado.Value)
                        reporte.ReportViewer1.Report = InfCbte
                        reporte.ReportViewer1.RefreshReport()
                        reporte.Show()
                    End If

                    reporte = Nothing


                    ' Only remito lines tied to a stock unit (producto_stk_id > 0) can receive a
                    ' label.
                    Dim LstStk = Cls.Remito.lst_RemitoLinea.FindAll(Function(x) x.producto_stk_id > 0).Select(Function(x) x.Producto_Stk).ToList

                    If MessageBox.Show("¿Desea imprimir las etiquetas? Se abrirá la pantalla para seleccionar cuáles desea imprimir.",
                                       "Atención",
                                       MessageBoxButtons.YesNo,
                                       MessageBoxIcon.None,
                                       MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                        ' The dialog lists every transferred unit, and only the units the user
                        ' checks are printed.
                        Dim dlg As New DlgProductoStkDetalle(LstStk, LstStk.Count, False)

                        dlg.MdiParent = Nothing
                        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim LstAux = CType(dlg.Tag, List(Of producto_stk))
                            ClsZebraPrinter.ImprimirEtiquetaBelvitixIds(LstAux)
                        End If
                    End If


                    ' Clearing the shared state and rebinding empties the grid, and
                    ' DataBindingComplete then re-enables both depot groups for the next transfer.
                    Cls.lst_ProductoStk = Nothing
                    Cls.Remito = Nothing
                    ActualizarGrilla()
                End If

            End If

        End If

    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        Dim frm As New Form
        ' Closes any open form whose Name is exactly this string before closing the form itself.
        frm = CheckForm("DlgProdcutoStkDetalle")
        If Not frm Is Nothing Then frm.Close()
        Me.Close()
    End Sub

    Private Sub txtBuscar_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtBuscar.KeyPress
        ' Enter triggers the search only when the search button is enabled, which is after an
        ' origin depot has been chosen.
        If (e.KeyChar = ChrW(Keys.Return)) And btnBuscarProducto.Enabled Then
            btnBuscarProducto_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ControlesInterfaz()

        ' Once any unit is listed, both depot groups are locked so the depots cannot change under
        ' units already drawn from the origin.
        Dim condic = IIf(Cls.lst_ProductoStk.Count > 0, True, False)

        gbxOrigen.Enabled = Not condic
        gbxDestino.Enabled = Not condic
        cmsLineas.Enabled = condic

        CalcularTotales()

    End Sub
#End Region

#Region "Form"

    ''' <summary>
    ''' Runs after every rebind, which keeps the locks and totals in step with the list.
    ''' </summary>
    Private Sub dgvProductos_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvProductos.DataBindingComplete
        ControlesInterfaz()
    End Sub

    Private Sub FrmRemito_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F3 Then
            ucBuscador.Visible = True
        End If
    End Sub

    Private Sub cmsLineas_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsLineas.Opening
        ' RowCount is used as a Boolean, so removal is allowed whenever the grid has at least one
        ' row.
        btnQuitarLinea.Enabled = If(dgvProductos.RowCount, True, False)
        ' Both actions read CurrentRow, so they require exactly one selected row.
        btnVerAgrupacion.Enabled = dgvProductos.SelectedRows.Count = 1
        btnBuscarStockActual.Enabled = dgvProductos.SelectedRows.Count = 1
    End Sub

    Private Sub CalcularTotales()
        ' Counts individual units rather than grid rows.
        lblTotalProd.Text = "Cant.Productos: " & Cls.lst_ProductoStk.Count
        lblValorRemito.Text = "Valor Total: $" & TotalPrecio
    End Sub

    Private Sub cbxSectorOrigen_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxSectorOrigen.KeyDown
        ' Key code 13 is Enter; it is turned into a Tab so Enter moves to the next control.
        If e.KeyValue = 13 Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub cbxSectorDestino_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxSectorDestino.KeyDown
        If e.KeyValue = 13 Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

#End Region

#Region "DepositoOrigen"

    Private Sub btnBuscarDepositoOrigen_Click(sender As Object, e As EventArgs) Handles btnBuscarDepositoOrigen.Click
        'Muestra los depósitos para seleccionar el de origen

        Dim frmDeposito As New DlgDeposito(ClsVariablesSesion.Instancia, True, ClsEnumerados.Instancia.lst_Deposito.FindAll(Function(x) Not x.sector_id = CType(cbxSectorOrigen.SelectedItem, sector).id).ToList, False, ClsEnumerados.PermisoDeposito.SoloStock)

        If frmDeposito.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only a deposito result is accepted; any other Tag disables product search.
            If frmDeposito.Tag.GetType Is GetType(deposito) Then
                Cls.DepositoOrigenSeleccionado = CType(frmDeposito.Tag, deposito)
                lblDepositoOrigen.Text = Cls.DepositoOrigenSeleccionado.nombre
                btnBuscarProducto.Enabled = True
                cbxSectorDestino.Focus()
            Else
                btnBuscarProducto.Enabled = False
            End If
        End If

        ' Confirm is enabled only when both ids are positive and different; for example, origin 4
        ' and destination 0 leave it disabled.
        btnConfirmar.Enabled = Not (Cls.DepositoOrigenSeleccionado.id = Cls.DepositoDestinoSeleccionado.id) And Cls.DepositoOrigenSeleccionado.id > 0 AndAlso Cls.DepositoDestinoSeleccionado.id > 0

    End Sub

    Private Sub btnBuscarDepositoDestino_Click(sender As Object, e As EventArgs) Handles btnBuscarDepositoDestino.Click
        'Muestra los depósitos para seleccionar el de destino
        Dim frmDeposito As New DlgDeposito(ClsVariablesSesion.Instancia, True, ClsEnumerados.Instancia.lst_Deposito.FindAll(Function(x) Not x.sector_id = CType(cbxSectorDestino.SelectedItem, sector).id).ToList, False, ClsEnumerados.PermisoDeposito.Todos)
        If frmDeposito.ShowDialog = Windows.Forms.DialogResult.OK Then
            If frmDeposito.Tag.GetType Is GetType(deposito) Then
                Cls.DepositoDestinoSeleccionado = CType(frmDeposito.Tag, deposito)
                lblDepositoDestino.Text = Cls.DepositoDestinoSeleccionado.nombre
                txtBuscar.Focus()
            End If
        End If

        ' Same condition as after choosing the origin, so either selection can enable or disable
        ' Confirm.
        btnConfirmar.Enabled = Not (Cls.DepositoOrigenSeleccionado.id = Cls.DepositoDestinoSeleccionado.id) And Cls.DepositoOrigenSeleccionado.id > 0 AndAlso Cls.DepositoDestinoSeleccionado.id > 0

    End Sub

    ''' <summary>
    ''' A label receiving focus passes it to its search button, so tabbing onto the label opens
    ''' nothing.
    ''' </summary>
    Private Sub lblDepositoOrigen_Enter(sender As Object, e As EventArgs) Handles lblDepositoOrigen.Enter
        btnBuscarDepositoOrigen.Focus()
    End Sub

    Private Sub lblDepositoDestino_Enter(sender As Object, e As EventArgs) Handles lblDepositoDestino.Enter
        btnBuscarDepositoDestino.Focus()
    End Sub

    Private Sub btnBuscarDepositoOrigen_Enter(sender As Object, e As EventArgs) Handles btnBuscarDepositoOrigen.Enter
        ' The border marks which depot label belongs to the focused search button.
        lblDepositoOrigen.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub btnBuscarDepositoOrigen_Leave(sender As Object, e As EventArgs) Handles btnBuscarDepositoOrigen.Leave
        lblDepositoOrigen.BorderStyle = BorderStyle.None
    End Sub

    Private Sub btnBuscarDepositoDestino_Enter(sender As Object, e As EventArgs) Handles btnBuscarDepositoDestino.Enter
        lblDepositoDestino.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub btnBuscarDepositoDestino_Leave(sender As Object, e As EventArgs) Handles btnBuscarDepositoDestino.Leave
        lblDepositoDestino.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Changing the sector reopens the origin depot dialog, but only after Load has finished.
    ''' </summary>
    Private Sub cbxSectorOrigen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSectorOrigen.SelectedIndexChanged
        If terminoLoad Then
            btnBuscarDepositoOrigen_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub cbxSectorDestino_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSectorDestino.SelectedIndexChanged
        If terminoLoad Then
            btnBuscarDepositoDestino_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Fires through ValidateChildren on save; cancelling shows the error icon and makes
    ''' ValidateChildren return False.
    ''' </summary>
    Private Sub lblDepositoDestino_Validating(sender As Object, e As CancelEventArgs) Handles lblDepositoDestino.Validating

        If Cls.DepositoDestinoSeleccionado.id = Cls.DepositoOrigenSeleccionado.id Then
            ErrorProvider1.SetError(lblDepositoDestino, "Debe seleccionar los depósitos y deben ser distintos")
            e.Cancel = True
            Exit Sub
        End If

        ErrorProvider1.SetError(lblDepositoDestino, Nothing)

    End Sub


#End Region

#Region " Ver Agrupadcion "

    ''' <summary>
    ''' Clicking the button while the window is visible closes and discards it; clicking while it is
    ''' missing or hidden opens a new one; any other sender only refreshes it.
    ''' </summary>
    Private Sub btnVerAgrupacion_Click(sender As Object, e As EventArgs) Handles btnVerAgrupacion.Click

        If sender Is btnVerAgrupacion AndAlso DlgVerAgrupacion IsNot Nothing AndAlso DlgVerAgrupacion.Visible Then
            DlgVerAgrupacion.Close()
            DlgVerAgrupacion = Nothing
            Exit Sub
        ElseIf (DlgVerAgrupacion Is Nothing OrElse DlgVerAgrupacion.Visible = False) And sender Is btnVerAgrupacion Then
            DlgVerAgrupacion = New DlgProductoStkDetalle(True, 0, False)
            DlgVerAgrupacion.Show()
        End If

        If DlgVerAgrupacion IsNot Nothing AndAlso DlgVerAgrupacion.Visible Then
            ' The window shows the selected row's units only when exactly one row is selected, and
            ' is cleared otherwise.
            If dgvProductos.SelectedRows.Count = 1 Then
                DlgVerAgrupacion.CargarListaProductoStk(dgvProductos.CurrentRow.DataBoundItem.lstPS, chkOrdenarDescendente.Checked)
            Else
                DlgVerAgrupacion.CargarListaProductoStk(Nothing, False)
            End If
        End If


    End Sub

#End Region

End Class
