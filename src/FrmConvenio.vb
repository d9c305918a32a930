' Builds the screen that loads a month's current-account ledger entries for one payment method and
' then writes the bank or card collection file for them. The flow starts with the point of sale,
' which filters the payment methods; an optional client-category filter comes next. The search
' fills the shared Cls.lstLibroDiario list, and the grid, the totals, the row colouring and the
' Confirm and lot buttons all read that list. Confirming first removes clients with a credit
' balance. It then resolves which format routine to run and shows the matching report, and the
' removed clients are exported to Excel afterwards. The lot button gives a copy of the same list
' to a separate dialog.
Imports modEntidad
Imports modEntities
Imports Telerik.ReportViewer.WinForms
Imports Telerik.Reporting
Imports Telerik.WinControls.UI
Imports System.ComponentModel
Imports modFunciones

Public Class FrmConvenio
    ''' <summary>
    ''' Holds the ledger list that every handler on this screen reads and trims, and runs the
    ''' file-generation routines.
    ''' </summary>
    Private Cls As New ClsConvenios
    ''' <summary>
    ''' Binding source behind dgvProceso; the search and the edit handlers call ResetBindings on it
    ''' to redraw the grid after the list changes.
    ''' </summary>
    Dim bgsProceso As BindingSource
    Private BsExcel As BindingSource

    ''' <summary>
    ''' Checked dropdown built in code; it takes the designer combo's place only when a category
    ''' parameter is configured.
    ''' </summary>
    Private WithEvents cbxRadCategoriasCliente As New RadCheckedDropDownList
    ''' <summary>
    ''' Last day of the chosen generation month, set on each search; the credit-balance check later
    ''' uses it as its cut-off date.
    ''' </summary>
    Public fechaGeneracion As Date

    ''' <summary>
    ''' The payment-method object that the current rows were searched with; the lot button is only
    ''' enabled while the combo still holds this same instance.
    ''' </summary>
    Private _formaPagoBusqueda As forma_pago
    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Turns off automatic columns so the grid shows only the designer-defined columns.
        dgvProceso.AutoGenerateColumns = False
        ' Starts with no ledger list, so nothing can be confirmed before a search.
        Cls.lstLibroDiario = Nothing
        LblError2.Visible = False
        LblmsjErr.Visible = False
    End Sub

    Private Sub FrmConvenio_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        ' Sets the default bank due date to 21 days after today; dtpVencBanco_ValueChanged warns
        ' if that lands on a weekend.
        Me.dtpVencBanco.Value = ClsMain.FechaHoy.AddDays(21)

        Me.bgsProceso = New BindingSource()

        pnlCatCliente.BackColor = gbxFiltros.BackColor

        With Me.cbxPtoVenta
            .DisplayMember = "vDescripcionNro"
            .ValueMember = "id"
            ' Lists only reconciled points of sale that have a non-empty "forma_pago" additional,
            ' because the payment-method combo is filled from that additional.
            .DataSource = ClsEnumerados.Instancia.lstPtoVtaSucursal.FindAll(Function(x) x.conciliado And x.getAdicional("forma_pago") <> "")
        End With

        Me.ToolTip1.SetToolTip(dtpVencBanco, "Sábado o Domingo o Feriado")

        ' Must run after styles are applied, since it copies position and size from cbxCatCliente.
        CargarComboCategoriasClientes()

    End Sub

    ''' <summary>
    ''' Reads the configured category ids and, when any exist, swaps the plain combo for the checked
    ''' dropdown with every category ticked; otherwise it hides the category panel completely.
    ''' </summary>
    Private Sub CargarComboCategoriasClientes()
        Dim Cats As New List(Of cliente_categoria)
        Dim strParamCategoriasClientes As String = cfg_Configuracion.Param_CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO


        Dim lstCatCliIds As New List(Of Integer)
        If Not String.IsNullOrWhiteSpace(strParamCategoriasClientes) Then
            ' A parameter such as "3,7" becomes [3, 7]; Convert.ToInt32 throws on a non-numeric
            ' piece, and that exception reaches the Load handler.
            lstCatCliIds = strParamCategoriasClientes.Split(",").Select(Function(x) Convert.ToInt32(x)).ToList()
        End If


        If lstCatCliIds.Any Then
            ' Limits the list to categories the session user can see, so a configured id that the
            ' user lacks access to never shows up.
            Dim catsFilt = ClsVariablesSesion.Instancia.Usuario.vLstClienteCategoria.Where(Function(c) lstCatCliIds.Contains(c.id))
            Cats = catsFilt.OrderBy(Function(c) c.vNombreCompleto).ToList()

            With Me.cbxRadCategoriasCliente
                .FormattingEnabled = True
                ' Takes the designer combo's location, size and anchor so the new control sits
                ' exactly where the hidden one was.
                .Location = Me.cbxCatCliente.Location
                .Name = "cbxRadCategoriasCliente"
                .Height = Me.cbxCatCliente.Height
                .Width = Me.cbxCatCliente.Width
                .Anchor = Me.cbxCatCliente.Anchor
                .ValueMember = "id"
                .DisplayMember = "categoria"
                .DropDownSizingMode = SizingMode.UpDownAndRightBottom
                .ShowCheckAllItems = True
                .AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
                ' Installs the custom suggest helper, and the next line makes it match text
                ' anywhere in a category name rather than only at the start.
                .DropDownListElement.AutoCompleteSuggest = New modFunciones.CustomAutoCompleteSuggestHelper(Me.cbxRadCategoriasCliente.DropDownListElement)
                .DropDownListElement.AutoCompleteSuggest.SuggestMode = SuggestMode.Contains
                .Visible = True
            End With
            Me.cbxCatCliente.Visible = False
            Me.pnlCatCliente.Controls.Add(Me.cbxRadCategoriasCliente)

            With Me.cbxRadCategoriasCliente
                .DataSource = Cats
                ' The drop-down height grows with the list; for example, 50 categories give 100 +
                ' 50 * 2 = 200 pixels.
                .DropDownListElement.DropDownHeight = 100 + Cats.Count * 2
            End With

            modFunciones.FuncUtiles.cbxAjustaAnchoLista(Me.cbxRadCategoriasCliente)

            System.Windows.Forms.Application.DoEvents()
            ' Ticks every category by default, so a search before any change covers all configured
            ' categories; the DoEvents calls on either side let pending UI messages run first.
            modFunciones.FuncUtiles.SeleccionarTodosRadCombobox(Me.cbxRadCategoriasCliente)
            System.Windows.Forms.Application.DoEvents()
        Else
            ' When the dropdown is hidden, ObtenerCategoriasIdsSeleccionadas returns an empty list
            ' and the search applies no category filter.
            Me.pnlCatCliente.Visible = False
            Me.cbxRadCategoriasCliente.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Returns the checked category ids, or an empty list when the dropdown is not in use.
    ''' </summary>
    Private Function ObtenerCategoriasIdsSeleccionadas() As List(Of Integer)
        Dim idsSeleccionadas As New List(Of Integer)
        If Me.cbxRadCategoriasCliente.Visible Then
            For Each ch In Me.cbxRadCategoriasCliente.CheckedItems
                idsSeleccionadas.Add(Convert.ToInt32(ch.Value))
            Next
        End If
        Return idsSeleccionadas
    End Function

    ''' <summary>
    ''' Clears the previous result, checks the category selection, and loads the ledger entries for
    ''' the chosen month and payment-method account. A rebind then fires
    ''' dgvProceso_DataBindingComplete, which updates the totals and buttons.
    ''' </summary>
    Private Sub btnBuscarProceso_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscarProceso.Click
        Try
            ' Reseteamos los registros
            VaciarRegistros()

            Dim catIds As New List(Of Integer)
            ' The at-least-one-category rule applies only while the dropdown is visible; when it
            ' shows, the error is attached to the search button and nothing is loaded.
            If Me.cbxRadCategoriasCliente.Visible Then
                ErrorProvider1.Clear()
                catIds = ObtenerCategoriasIdsSeleccionadas()
                If catIds.Count = 0 Then
                    ErrorProvider1.SetError(btnBuscarProceso, "Debe seleccionar al menos una categoría de cliente.")
                    Exit Sub
                End If
            End If

            ' Day 0 of the next month is the last day of the selected month; for any day in
            ' December, month 13 rolls over into January of the next year and day 0 steps back to
            ' the last day of December.
            fechaGeneracion = DateSerial(dtpGeneracion.Value.Year, dtpGeneracion.Value.Month + 1, 0)
            ' Fills Cls.lstLibroDiario for that cut-off date and the selected method's account; a
            ' selection that is not a forma_pago makes the DirectCast throw into the Catch below.
            Cls.CuentaCorriente(fechaGeneracion, DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).cuenta_id, False, catIds)
            ' Remembers which method these rows belong to, so a later combo change can disable the
            ' lot button.
            _formaPagoBusqueda = cbxFormaPago.SelectedItem
            ' Wraps the list in a SortList so the grid can sort it.
            Me.bgsProceso.DataSource = New SortList(Of libro_diario)(Me.Cls.lstLibroDiario)
            ' Unbound first so that the grid binds anew and raises DataBindingComplete (Mono does not
            ' on a reset of the same source), which counts the rows and enables Generar.
            Me.dgvProceso.DataSource = Nothing
            Me.dgvProceso.DataSource = bgsProceso
            Me.bgsProceso.ResetBindings(False)
            Me.btnConfirmar.Focus()
        Catch ex As Exception
            ' On failure the grid is left bound to an empty source, so no old rows remain that
            ' could be confirmed.
            bgsProceso.DataSource = Nothing
            dgvProceso.DataSource = bgsProceso
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets all search state, disables Confirm and the lot button, and clears the counters and
    ''' error labels before a new search.
    ''' </summary>
    Private Sub VaciarRegistros()
        btnConfirmar.Enabled = False
        Me.Cls.lstLibroDiario = Nothing
        Me.Cls.lstLibroDiarioErrores = Nothing
        Me._formaPagoBusqueda = Nothing
        ActualizarBotonArmarArchivos()
        ' Leaves the binding source pointing at the now-empty list.
        Me.bgsProceso.DataSource = Me.Cls.lstLibroDiario
        Me.LblError2.Visible = False
        LblmsjErr.Visible = False
        lblTotal.Text = "Total Convenio: 0"
        lblTotalReg.Text = "Total Registro: 0"
    End Sub
    ''' <summary>
    ''' Generates the file for the current search. Clients with a credit balance are always removed
    ''' first, and they are exported after every path, including the weekend rejection. Which
    ''' routine runs depends on the resolved format name or account, and the first matching branch
    ''' wins.
    ''' </summary>
    Private Sub btnConfirmar_Click(sender As System.Object, e As System.EventArgs) Handles btnConfirmar.Click
        If (Me.Cls.lstLibroDiario.Count > 0) Then

            ' Remover del listado de libros diarios para generar la planilla de convenio los clientes con saldo a favor
            ' Y dejar la información de estos clientes en el DataGridview dgvArchivoTarjeta para simplificar el proceso
            ' de regularizar saldos
            Dim lstCliSaldoFavor As List(Of cliente) = QuitarClientesConSaldoAFavor()

            ' The weekend rule is checked only when the bank due-date picker is visible; methods
            ' that hide it use other dates.
            Dim fechavalidacion As Date = Me.dtpVencBanco.Value.Date
            If Me.dtpVencBanco.Visible Then
                If fechavalidacion.DayOfWeek = DayOfWeek.Sunday OrElse fechavalidacion.DayOfWeek = DayOfWeek.Saturday Then
                    MessageBox.Show("Seleccione un dia distinto a Sabado y Domingo", "Atencion", MessageBoxButtons.OK)
                    ' Exportar clientes con saldo a favor (si hubiera).
                    ExportarClientesConSaldoAFavor(lstCliSaldoFavor)
                    ' Returns before the confirmation prompt, but the credit-balance clients have
                    ' already been removed from the list at this point.
                    Exit Sub
                End If
            End If

            Dim seGeneroArchivo As Boolean = False
            ' With AndAlso, the child controls are validated only after the user answers Yes.
            If MessageBox.Show("¿Esta seguro que desea generar el Archivo " & Me.cbxFormaPago.Text & " con fecha de vencimiento bancaria " & Me.dtpVencBanco.Value & " ?", "Convenio", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes AndAlso Me.ValidateChildren() Then


                Dim generoArchivo As Boolean = False
                Dim NumArchivo As Integer = 0
                Dim mjErr As String = ""
                Dim CantidadLineas As Integer
                Dim NombreFormaPago As String = ""
                Dim CuentaFormaPago As Integer
                ' Fills the name and account used by the branches below; FORMATO_BANCO can replace
                ' either of them.
                ResolverFormatoBanco(NombreFormaPago, CuentaFormaPago)
                ' Comma-separated list of format names that use the generic credit-card routine;
                ' the three-argument GetValor call passes empty values for its second and third
                ' arguments.
                Dim tarjetas As String() = modEntities.parametro.GetValor("FORMAS PAGO ARCHIVO TARJETA CREDITO", "", "").Split(",")
                Dim lstSinCBU As New List(Of cliente)

                Try
                    Me.btnConfirmar.Enabled = False

                    ' Branches whose routine returns a line count add it to CantidadLineas.
                    ' NumArchivo and mjErr are passed ByRef so the routine can report an error
                    ' count and message.
                    If (NombreFormaPago = "BCO CTES DA") Or (NombreFormaPago = "BCO CTES DA SRL") Then
                        CantidadLineas += Cls.ArchBancoCtesDA(Me.dtpVencBanco.Value, NumArchivo, mjErr)
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "DEBITO DIRECTO BCO CTES" Then
                        CantidadLineas += Cls.ArchBancoCtesDD(Me.dtpGeneracion.Value, NumArchivo, mjErr)
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "BCO. NACION DIRECTO" Then

                        Cls.ArchBcoNacionDirecto(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        ' For this and several later routines, the line count is derived as the
                        ' entries minus the entries the routine recorded as errors; for example,
                        ' 120 entries with 3 errors give 117.
                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "BCO. NACION INTELIGENTE" Then

                        Cls.ArchBcoNacionInteligente(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "N.B.CH." Or NombreFormaPago = "SRL CHACO" Then

                        Dim codigoConvenio As String = ""
                        ' Each of the two formats reads its own agreement code from parameters,
                        ' and GetValor is given a default for it.
                        If NombreFormaPago = "N.B.CH." Then codigoConvenio = parametro.GetValor("CODIGO CONVENIO NBCH", "000081", "Codigo de Convenio NBCH")
                        If NombreFormaPago = "SRL CHACO" Then codigoConvenio = parametro.GetValor("CODIGO CONVENIO SRL CHACO", "001125", "Codigo de Convenio SRL CHACO")

                        ' The direct-debit checkbox chooses between the debit variant, which takes
                        ' a second due date, and the new-format variant; both variants add clients
                        ' without a valid CBU to lstSinCBU.
                        If chkEsDebitoDirecto.Checked Then
                            Dim fechaSegundoVto As Date = Me.dtpSegundoVto.Value 'paso a guardar la fecha de segundo vto
                            CantidadLineas += Cls.ArchNBCHDD(Me.dtpVencBanco.Value, lstSinCBU, fechaSegundoVto)
                        Else
                            CantidadLineas += Cls.ArchNBCHDA_NuevoFormato(Me.dtpVencBanco.Value, ClsConvenios.CategoriaNBCH.SC, codigoConvenio, lstSinCBU)
                        End If
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "BCO RIO DEBITO DIRECTO" Then

                        Cls.ArchivoBcoRioDebitoDirecto(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "BCO ENTRE RIOS" OrElse CuentaFormaPago = "11210037" Then

                        ' This branch also matches by account, so a method whose account is
                        ' 11210037 reaches it even under another name.
                        Cls.ArchivoBcoEntreRios(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf CuentaFormaPago = "11410028" Then

                        Cls.GenerarArchivoMacro(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf CuentaFormaPago = "11410029" Then

                        Cls.ArchivoNaranja(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "CABAL CREDITO DEBITO" Then
                        ' The configuration flag chooses the routine for this format. With the
                        ' flag off, the format still has to appear in the credit-card parameter
                        ' list, or generoArchivo stays False.
                        If cfg_Configuracion.Param_UTILIZA_NUEVO_DISEÑO_CABAL Then
                            'Anteriomente contenia todo el codigo de GenerarArchivoTarjetaCredito y refactorizamos en nueva clase   FUNCION TEMPORAL PARA EL ARCHIVO CABAL 
                            'METODO DE GENERACION ARCHIVO -CABAL
                            Cls.GenerarArchivoCABAL(Me.dtpVencBanco.Value, NumArchivo, mjErr, dgvArchivoTarjeta)

                            generoArchivo = True
                            Me.cbxFormaPago.Focus()
                        Else
                            ' This check sits before the generic credit-card branch, so this
                            ' format never reaches that branch.
                            If tarjetas.Contains(NombreFormaPago) Then
                                Cls.GenerarArchivoTarjetaCredito(Me.dtpVencBanco.Value, NumArchivo, mjErr, dgvArchivoTarjeta)
                                generoArchivo = True
                                Me.cbxFormaPago.Focus()
                            End If
                        End If
                    ElseIf tarjetas.Contains(NombreFormaPago) Then
                        ' Any other name listed in the credit-card parameter uses the generic card
                        ' routine, which writes its output into dgvArchivoTarjeta.
                        Cls.GenerarArchivoTarjetaCredito(Me.dtpVencBanco.Value, NumArchivo, mjErr, dgvArchivoTarjeta)
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "BCO PATAGONIA" Or CuentaFormaPago = "11410026" Then

                        Cls.ArchivoBcoPatagonia(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        generoArchivo = True
                        Me.cbxFormaPago.Focus()

                    ElseIf CuentaFormaPago = "11410031" Then 'Compañia Financiera

                        Cls.GenerarExcelCompaniaFinanciera(Me.dtpVencBanco.Value, NumArchivo, mjErr, dgvArchivoTarjeta)

                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf CuentaFormaPago = "11410033" Then

                        Cls.GenerarArchivoGalicia(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf CuentaFormaPago = "11410034" Or CuentaFormaPago = "11410035" Then

                        Cls.GenerarArchivoComafi(Me.dtpVencBanco.Value, NumArchivo, nudLoteSec.Value)

                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "TUYA CREDITO DEBITO" Then

                        CantidadLineas += Cls.ArchTarjetaCreditoNBCH(Me.dtpVencBanco.Value)
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf NombreFormaPago = "BANCO COLUMBIA" Then

                        CantidadLineas += Cls.ArchDebitoDirectoColumbia(Me.dtpVencBanco.Value, lstSinCBU)
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()
                    ElseIf CuentaFormaPago = "11410036" Then

                        ' This account runs no generation routine; it only sets the line count and
                        ' marks a file as generated.
                        CantidadLineas = Cls.lstLibroDiario.Count - Cls.lstLibroDiarioErrores.Count
                        generoArchivo = True
                        Me.cbxFormaPago.Focus()

                    End If
                    ' Reached whenever no exception is thrown, even if no branch matched;
                    ' generoArchivo is what tells whether a routine actually ran.
                    seGeneroArchivo = True

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
                ' An unmatched format shows the not-found message but still passes through the
                ' report and CBU steps below.
                If Not generoArchivo Then
                    MessageBox.Show("No se encontro el proceso de generacion para " & Me.cbxFormaPago.Text, "Atencion", MessageBoxButtons.OK)
                ElseIf (NumArchivo > 0) Then
                    Me.LblError2.Visible = True
                    Me.LblError2.Text = "Cantidad de Errores: " & NumArchivo
                    Me.LblmsjErr.Visible = True
                    Me.LblmsjErr.Text = mjErr
                End If
                ' Skipped only when a generation routine threw an exception.
                If seGeneroArchivo Then
                    ' For this account the report is chosen by the account number rather than the
                    ' name; MostrarReporteLibroDiario opens a report only for the names it lists.
                    If (CuentaFormaPago = "11410028") Then
                        MostrarReporteLibroDiario(CuentaFormaPago, CantidadLineas)
                    Else
                        MostrarReporteLibroDiario(NombreFormaPago, CantidadLineas)
                    End If

                    ' Only the routines that receive lstSinCBU can fill it, so the offer to export
                    ' appears only for those formats.
                    If lstSinCBU.Any Then
                        If MessageBox.Show($"Se encontraron {lstSinCBU.Count} clientes sin CBU del banco registrado (o el cbu registrado no es valido). ¿Desea exportar un excel con el listado de clientes? ", "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                            Me.dgvClienteNBCHSinCBU.AutoGenerateColumns = True
                            ' Grouping by client id keeps one row per client, even when the client
                            ' has several entries, with DNI and Cliente as the generated columns.
                            Me.dgvClienteNBCHSinCBU.DataSource = lstSinCBU.GroupBy(Function(c) c.id, Function(id, cli) (New With {.DNI = cli.First().nro_documento, .Cliente = cli.First.ApeyNom})).ToList()
                            modFunciones.FuncUtiles.DataGridView2Excel("Clientes del NBCH que no tienen un cbu del banco registrado.", Me.dgvClienteNBCHSinCBU, Nothing, "", "")
                            bgsProceso.ResetBindings(False)
                        End If
                    End If
                End If
            End If

            ' Exportar clientes con saldo a favor (si hubiera).
            ExportarClientesConSaldoAFavor(lstCliSaldoFavor)
        Else
            MessageBox.Show("No existen Registros o No realizó la búsqueda del Convenio", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Checks each distinct client in the ledger list for a credit balance as of fechaGeneracion,
    ''' removes all of those clients' entries from the shared list, and returns the clients so they
    ''' can be exported.
    ''' </summary>
    Private Function QuitarClientesConSaldoAFavor() As List(Of cliente)
        Dim lstSaldoFavor As New List(Of cliente)

        ' Verificar todos los clientes (uno vez si tiene más de 1 libro diario en la lista).
        Dim lstClientes = Me.Cls.lstLibroDiario _
        .GroupBy(Function(l) l.entidad_id, Function(entidad_id, a) (New With {.Cliente = a.First.Entidad.Cliente})).Select(Function(a) a.Cliente).ToList()

        ' Progress form and controls are created here, so the Finally block can close the form
        ' even if a balance check throws.
        Dim ProgressForm As Form = Nothing
        Dim ProgressBar1 As New ProgressBar()
        Dim lblMsgProgressForm As New Label()

        Try
            ProgressForm = modFunciones.FuncUtiles.FormularioProgreso(ProgressBar1, lblMsgProgressForm)
            ' The maximum is at least 1, so an empty list never gives a zero maximum, which would
            ' make the percentage divide by zero.
            ProgressBar1.Maximum = Math.Max(lstClientes.Count, 1)
            ProgressForm.Show()
            For Each cli In lstClientes
                ' Passes Nothing for both middle arguments and Date.MinValue for the last one;
                ' only the cut-off date from the search is given.
                If cli.TieneSaldoAFavorEnCtaCte(Me.fechaGeneracion, Nothing, Nothing, Date.MinValue) Then
                    lstSaldoFavor.Add(cli)
                End If
                ' Example: with 4 clients the label reads 25%, 50%, 75% and 100%, and Math.Min
                ' keeps the value from passing the maximum.
                ProgressBar1.Value = Math.Min(ProgressBar1.Value + 1, ProgressBar1.Maximum)
                lblMsgProgressForm.Text = "Verificando saldos a favor: " & Math.Round(ProgressBar1.Value * 100 / ProgressBar1.Maximum, 0) & "%"
                Application.DoEvents()
            Next
        Finally
            ' Closes the progress form even when a check fails; the exception then propagates to
            ' the caller.
            modFunciones.FuncUtiles.CerrarBarraDeProgreso(ProgressForm)
            Application.DoEvents()
        End Try


        ' Luego quitar los que tienen saldo a favor por qué no se genera un libro diario para estos caso.
        Dim lstIdsSaldoFavor As HashSet(Of Integer) = New HashSet(Of Integer)(lstSaldoFavor.Select(Function(c) c.id))
        ' Removes every entry whose entidad_id is in the set of client ids found above, so a
        ' client with several entries loses all of them.
        Me.Cls.lstLibroDiario.RemoveAll(Function(x) lstIdsSaldoFavor.Contains(x.entidad_id))


        ' The list is returned before deduplication; the export groups it by client id.
        Return lstSaldoFavor
    End Function

    Private Sub ExportarClientesConSaldoAFavor(lstCliSaldoFavor As List(Of cliente))
        ' When no client was removed, nothing is exported and the card grid keeps its contents.
        If lstCliSaldoFavor.Count = 0 Then
            Exit Sub
        End If

        Me.dgvArchivoTarjeta.AutoGenerateColumns = True
        ' Reuses the card grid as the source for the Excel export; its previous contents are
        ' replaced.
        Me.dgvArchivoTarjeta.DataSource = lstCliSaldoFavor.GroupBy(Function(c) c.id, Function(id, cli) (New With {.DNI = cli.First().nro_documento, .Cliente = cli.First.ApeyNom})).ToList()
        modFunciones.FuncUtiles.DataGridView2Excel("Clientes Con Saldo a Favor En Algún Convenio. " & vbNewLine & "Revisar Cada Caso y de ser necesario Conciliar con Recibos.", Me.dgvArchivoTarjeta, Nothing, "", "")
        bgsProceso.ResetBindings(False)
    End Sub


    ''' <summary>
    ''' Starts from the combo's text and account, then lets a FORMATO_BANCO value override one of
    ''' them. Example: "11410028" is numeric, so it replaces the account and routes to that
    ''' account's branch; a non-numeric value replaces the name instead.
    ''' </summary>
    Private Sub ResolverFormatoBanco(ByRef NombreFormaPago As String, ByRef CuentaFormaPago As Integer)
        ' Se setean los valores por default de la forma de pago
        NombreFormaPago = Me.cbxFormaPago.Text
        CuentaFormaPago = DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).cuenta_id

        ' Se obtiene el valor del formato a usar
        Dim formatoStr As String = DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).getAdicional("FORMATO_BANCO").Trim()
        ' A blank or whitespace format keeps both defaults.
        If Not String.IsNullOrWhiteSpace(formatoStr) Then
            ' Si el valor del formato es un numero se sobreescribe el valor de la cuenta
            ' en caso de que se necesite para pisar la funcionalidad (ej un formato similar a otro)
            Dim formatoInt As Integer
            If Integer.TryParse(formatoStr, formatoInt) Then
                CuentaFormaPago = formatoInt
            Else
                ' Si el valor del formato no es un numero se sobreescribe el valor del nombre 
                NombreFormaPago = formatoStr
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the lot generator for the selected method, or Nothing. Motivo is empty when lot
    ''' generation is not enabled for the method, and holds an explanation when it is enabled but no
    ''' generator exists for the resolved format.
    ''' </summary>
    Private Function GeneradorLoteSeleccionado(ByRef motivo As String) As IGeneradorArchivoLote

        ' TryCast yields Nothing for a selection that is not a forma_pago; that value is passed
        ' straight to the factory check.
        If Not FabricaGeneradorArchivoLote.HabilitadoEnFormaPago(TryCast(cbxFormaPago.SelectedItem, modEntities.forma_pago)) Then
            motivo = ""
            Return Nothing
        End If
        Dim nombreEnBase As String = ""
        Dim cuentaEnBase As Integer
        ResolverFormatoBanco(nombreEnBase, cuentaEnBase)

        ' The factory receives the resolved name and account plus Cls, so the generator works on
        ' the same convenio object.
        Dim gen = FabricaGeneradorArchivoLote.Obtener(nombreEnBase, cuentaEnBase, Cls)
        If gen Is Nothing Then
            motivo = "La forma de pago tiene GENERA_ARCHIVO_POR_LOTES=1 pero el formato " & nombreEnBase & " todavía no tiene armado por lotes."
        Else
            motivo = ""
        End If
        Return gen
    End Function

    ''' <summary>
    ''' Shows the lot button when the selected method allows lots. It enables the button only when a
    ''' generator exists and the current rows came from this same method, and sets a tooltip that
    ''' explains the current state.
    ''' </summary>
    Private Sub ActualizarBotonArmarArchivos()
        Dim motivo As String = ""
        Dim unaFormaPagoHabilitada As Boolean = FabricaGeneradorArchivoLote.HabilitadoEnFormaPago(TryCast(cbxFormaPago.SelectedItem, modEntities.forma_pago))
        Dim GenSeleccionado As IGeneradorArchivoLote = GeneradorLoteSeleccionado(motivo)

        btnArmarArchivos.Visible = unaFormaPagoHabilitada
        ' Uses reference equality, so re-selecting the same item keeps the button enabled, while
        ' picking another method after a search disables it until the next search.
        Dim mismaFormaPagoQueLaBusqueda As Boolean = Me.Cls.lstLibroDiario.Count > 0 AndAlso
                Me._formaPagoBusqueda IsNot Nothing AndAlso
                Me._formaPagoBusqueda Is Me.cbxFormaPago.SelectedItem
        ' With no generator the button stays disabled even when the search matches.
        btnArmarArchivos.Enabled = If(GenSeleccionado Is Nothing, False, mismaFormaPagoQueLaBusqueda)

        If GenSeleccionado Is Nothing Then
            ToolTip1.SetToolTip(btnArmarArchivos, motivo)
        Else
            If Not mismaFormaPagoQueLaBusqueda Then
                ToolTip1.SetToolTip(btnArmarArchivos, "Busque primero los registros de esta forma de pago")
            Else
                ToolTip1.SetToolTip(btnArmarArchivos, "Partir los registros en varios archivos, cada uno con su fecha de débito")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the generator and the rows again, removes credit-balance clients, and opens the lot
    ''' dialog modally; the removed clients are exported after the dialog closes.
    ''' </summary>
    Private Sub btnArmarArchivos_Click(sender As Object, e As EventArgs) Handles btnArmarArchivos.Click
        Dim motivo As String = ""
        Dim GenSeleccionado As IGeneradorArchivoLote = GeneradorLoteSeleccionado(motivo)
        If GenSeleccionado Is Nothing Then
            MessageBox.Show(motivo, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If Me.Cls.lstLibroDiario.Count = 0 Then
            MessageBox.Show("No existen Registros o No realizó la búsqueda del Convenio", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Clients with a credit balance are removed before the list is handed over, matching what
        ' the Confirm path does.
        Dim lstCliSaldoFavor As List(Of cliente) = QuitarClientesConSaldoAFavor()
        Me.bgsProceso.ResetBindings(False)

        ' ToList gives the dialog its own list, so adding or removing entries there does not
        ' change Cls.lstLibroDiario, though both lists hold the same entry objects.
        Dim frm As New FrmArmadoArchivoLotes(GenSeleccionado,
                                             Me.Cls.lstLibroDiario.ToList(),
                                             Me.dtpVencBanco.Value.Date)
        frm.ShowDialog(Me)

        ExportarClientesConSaldoAFavor(lstCliSaldoFavor)
    End Sub

    ''' <summary>
    ''' Opens the convenio report for the two report families it knows; any other convenio value
    ''' opens nothing.
    ''' </summary>
    Private Sub MostrarReporteLibroDiario(convenio As String, Optional CantidadLineas As Integer = 0)
        ' The "N.B.CH. DD" name is accepted here as a literal, although the Confirm handler passes
        ' the resolved name or the account text.
        If convenio = "BCO CTES DA" Or
            convenio = "DEBITO DIRECTO BCO CTES" Or
            convenio = "BCO CTES DA SRL" Or
            convenio = "N.B.CH." Or
            convenio = "SRL CHACO" Or
            convenio = "N.B.CH. DD" Then
            Dim repbase As New modReportes.FrmConsultaReports
            Dim rep As New modReportes.rptArchivoConvenioConBancos(ClsVariablesSesion.Instancia)
            rep.CargarDatos(Cls.lstLibroDiario, convenio, dtpGeneracion.Value, Me.dtpVencBanco.Value, CantidadLineas)
            repbase.ReportViewer1.Report = rep
            repbase.ReportViewer1.RefreshReport()
            repbase.Show()
        ElseIf convenio = "BCO. NACION INTELIGENTE" Then
            Dim repbase As New modReportes.FrmConsultaReports
            Dim rep As New modReportes.rptArchivoConvenioConBancoNacionInteligente(ClsVariablesSesion.Instancia)
            rep.CargarDatos(Cls.lstLibroDiario, convenio, dtpGeneracion.Value, CantidadLineas, Me.dtpVencBanco.Value)
            repbase.ReportViewer1.Report = rep
            repbase.ReportViewer1.RefreshReport()
            repbase.Show()
        ElseIf convenio = "11410028" Then

        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If MessageBox.Show("¿Esta seguro que desea salir?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs after each rebind: it recalculates the totals from the shared list, then refreshes the
    ''' error counts, colours the rows, and sets Confirm and the lot button.
    ''' </summary>
    Private Sub dgvProceso_DataBindingComplete(sender As System.Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgvProceso.DataBindingComplete
        lblTotal.Text = String.Format("Total Convenio: {0:c}", Me.Cls.lstLibroDiario.Sum(Function(l) l.v_Importe))
        lblTotalReg.Text = String.Format("Total Registro: {0}", Me.Cls.lstLibroDiario.Count)
        ControlErrores()
        Me.Pintar()

        ' Confirm is enabled only when the grid shows rows; an empty search shows lblMensaje
        ' instead.
        If Me.dgvProceso.RowCount > 0 Then
            btnConfirmar.Enabled = True
            Me.lblMensaje.Visible = False
        Else
            btnConfirmar.Enabled = False
            Me.lblMensaje.Visible = True
        End If
        ' Called last so the button's state reflects the freshly bound list.
        ActualizarBotonArmarArchivos()
    End Sub

    ''' <summary>
    ''' Colours rows that are missing data the selected format needs, using the combo text and the
    ''' method name; within each row, the first matching rule wins.
    ''' </summary>
    Private Sub Pintar()
        For Each dgvr As DataGridViewRow In dgvProceso.Rows
            ' For the CBU-based formats, a CBU that converts to 0 marks the row red.
            If (Me.cbxFormaPago.Text = "BCO CTES DA" Or
            Me.cbxFormaPago.Text = "DEBITO DIRECTO BCO CTES" Or
            Me.cbxFormaPago.Text = "BCO. NACION DD" Or
            Me.cbxFormaPago.Text = "N.B.CH. DD") And CDbl(DirectCast(dgvr.DataBoundItem, libro_diario).vCbuEntidad) = 0 Then
                dgvr.DefaultCellStyle.BackColor = Color.Red
            ElseIf Me.cbxFormaPago.Text = "N.B.CH." And dgvr.DataBoundItem.vDocumento = 0 Then
                dgvr.DefaultCellStyle.BackColor = Color.Orange
            ElseIf (DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper.Contains("CREDITO") Or DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper.Contains("DEBITO")) And dgvr.DataBoundItem.v_PrimerPagoCtaCteComprobante = "" Then
                dgvr.DefaultCellStyle.BackColor = Color.Red
            End If

            If DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper = "BCO. NACION INTELIGENTE" Then
                With DirectCast(dgvr.DataBoundItem, libro_diario).Entidad
                    If .lstEntidadCuenta.Count > 0 Then
                        Dim cuentaBanco = .lstEntidadCuenta.First.v_cbuBanco
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the entries missing the data the selected format needs and shows that count in
    ''' LblError2; it also shows the card-number or category column only for the formats that use
    ''' them.
    ''' </summary>
    Private Sub ControlErrores()
        Dim Errores As Integer = 0
        ' Both optional columns are hidden first, so switching formats never leaves one visible by
        ' mistake.
        colNroTarjeta.Visible = False
        colCliCat.Visible = False
        If Me.cbxFormaPago.Text = "BCO CTES DA" Or Me.cbxFormaPago.Text = "DEBITO DIRECTO BCO CTES" Or Me.cbxFormaPago.Text = "BCO. NACION DD" Then
            Errores = Cls.lstLibroDiario.Where(Function(l) l.Entidad.lstEntidadCuenta.Count = 0).ToList.Count
            Me.LblError2.Visible = (Errores <> 0)
            Me.LblError2.Text = "Clientes sin CBU: " & Errores
        ElseIf Me.cbxFormaPago.Text = "N.B.CH. DD" Then
            Errores = Cls.lstLibroDiario.Where(Function(l) l.Entidad.lstEntidadCuenta.Count = 0).ToList.Count
            Me.LblError2.Visible = (Errores <> 0)
            Me.LblError2.Text = "Clientes sin CBU: " & Errores

        ElseIf Me.cbxFormaPago.Text = "N.B.CH." Then
            Me.colCliCat.Visible = True
            Errores = Cls.lstLibroDiario.Where(Function(l) l.vDocumento = 0).ToList.Count
            Me.LblError2.Visible = (Errores <> 0)
            Me.LblError2.Text = "Clientes sin Documento: " & Errores
        ElseIf (DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper.Contains("CREDITO") Or DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper.Contains("DEBITO")) Then
            colNroTarjeta.Visible = True
            Errores = Cls.lstLibroDiario.Where(Function(l) l.v_PrimerPagoCtaCteComprobante = "").ToList.Count
            Me.LblError2.Visible = (Errores <> 0)
            Me.LblError2.Text = "Clientes sin Nro. Tarjeta: " & Errores
        End If
    End Sub

    ''' <summary>
    ''' Escape goes through the Cancel handler, so the exit confirmation still appears.
    ''' </summary>
    Private Sub FrmConvenio_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            btnCancelar_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Turns Enter into Tab, so Enter moves focus to the next control; the keystroke is marked
    ''' handled so the control never receives the carriage return.
    ''' </summary>
    Private Sub NavegarConEnter(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = CChar(vbCr) Then
            e.Handled = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
            Exit Sub
        End If
    End Sub
    Private Sub cbxProceso_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cbxFormaPago.KeyPress
        NavegarConEnter(sender, e)
    End Sub

    Private Sub btnBuscarProceso_KeyPress(sender As Object, e As KeyPressEventArgs) Handles btnBuscarProceso.KeyPress
        NavegarConEnter(sender, e)
    End Sub

    ''' <summary>
    ''' Only warns about a Saturday or Sunday; the value is kept, and the Confirm handler checks the
    ''' rule again.
    ''' </summary>
    Private Sub dtpVencBanco_ValueChanged(sender As Object, e As EventArgs) Handles dtpVencBanco.ValueChanged
        Dim fechavalidacion As Date = Me.dtpVencBanco.Value.Date
        If fechavalidacion.DayOfWeek = DayOfWeek.Sunday OrElse fechavalidacion.DayOfWeek = DayOfWeek.Saturday Then
            MessageBox.Show("Seleccione un dia distinto a Sabado y Domingo", "Atencion", MessageBoxButtons.OK)
            Exit Sub
        End If
    End Sub

    Private Sub dtpGeneracion_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dtpGeneracion.KeyPress
        NavegarConEnter(sender, e)
    End Sub
    Private Sub dtpVencBanco_KeyPress(sender As Object, e As KeyPressEventArgs) Handles dtpVencBanco.KeyPress
        NavegarConEnter(sender, e)
    End Sub

    Private Sub cbxProceso_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxFormaPago.SelectedIndexChanged
        ' The method whose account matches the CUENTA_DEBITO_DIRECTO parameter (default 11410002)
        ' hides the bank due date, because each client's own due date is used.
        If DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).cuenta_id = parametro.GetValor("CUENTA_DEBITO_DIRECTO", "11410002", "Identifica la cuenta que se utiliza para registrar el debito directo") Then
            Me.dtpVencBanco.Visible = False
            Me.lblVtoBco.Text = "La fecha de vencimiento bancaria sera la fecha del vencimiento del cliente."
        ElseIf DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper.Contains("CREDITO") Or DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).nombre.ToUpper.Contains("DEBITO") Then
            Me.dtpVencBanco.Visible = False
            Me.lblVtoBco.Text = ""
        Else
            Me.dtpVencBanco.Visible = True
            Me.lblVtoBco.Text = "Vencimiento Banco:"
        End If


        Dim NombreFormaPago As String = Me.cbxFormaPago.Text
        ' Unlike ResolverFormatoBanco, any non-blank FORMATO_BANCO value replaces the name here,
        ' even a numeric one.
        Dim formatoStr As String = DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).getAdicional("FORMATO_BANCO").Trim()
        If Not String.IsNullOrWhiteSpace(formatoStr) Then
            NombreFormaPago = formatoStr
        End If

        ' Only the formats tested here show the lot/sequence number that is passed to their
        ' generators as nudLoteSec.Value.
        If NombreFormaPago = "BCO. NACION INTELIGENTE" Then
            Me.lblLoteSec.Visible = True
            Me.nudLoteSec.Visible = True
            Me.lblLoteSec.Text = "SEC."
        ElseIf NombreFormaPago = "BCO. NACION DIRECTO" Then
            Me.lblLoteSec.Visible = True
            Me.nudLoteSec.Visible = True
            Me.lblLoteSec.Text = "LOTE"
        ElseIf DirectCast(Me.cbxFormaPago.SelectedItem, forma_pago).cuenta_id = 11410033 Then
            Me.lblLoteSec.Visible = True
            Me.nudLoteSec.Visible = True
            Me.lblLoteSec.Text = "SEC."
        ElseIf NombreFormaPago = "N.B.CH." OrElse NombreFormaPago = "SRL CHACO" Then
            Me.chkEsDebitoDirecto.Visible = True
        Else
            ' Every other method resets the checkbox, the second due date and the lot controls, so
            ' no leftover value carries over to the new method.
            Me.chkEsDebitoDirecto.Visible = False
            Me.chkEsDebitoDirecto.Checked = False
            Me.lblSegundoVto.Visible = False
            Me.dtpSegundoVto.Visible = False

            Me.lblLoteSec.Visible = False
            Me.nudLoteSec.Visible = False
            Me.lblLoteSec.Text = ""
        End If

        ' A change of method can invalidate the current search, so the lot button is re-evaluated.
        ActualizarBotonArmarArchivos()
    End Sub

    ''' <summary>
    ''' The second due date appears only for the quoted format with direct debit checked, and
    ''' defaults to 10 days after the bank due date; for example, a due date on the 5th proposes the
    ''' 15th.
    ''' </summary>
    Private Sub chkEsDebitoDirecto_CheckedChanged(sender As Object, e As EventArgs) Handles chkEsDebitoDirecto.CheckedChanged
        Dim _esVisible As Boolean = (chkEsDebitoDirecto.Visible AndAlso chkEsDebitoDirecto.Checked AndAlso
            Me.cbxFormaPago.Text = "SRL CHACO")
        Me.lblSegundoVto.Visible = _esVisible
        Me.dtpSegundoVto.Visible = _esVisible

        If _esVisible AndAlso Me.dtpVencBanco.Value > Date.MinValue Then
            Me.dtpSegundoVto.Value = Me.dtpVencBanco.Value.AddDays(10)
        End If

    End Sub

    ''' <summary>
    ''' Enables client editing only when exactly one row is selected, and offers the card-number
    ''' edit only when that column is shown and the row has no number.
    ''' </summary>
    Private Sub cmsModificarCliente_Opening(sender As Object, e As CancelEventArgs) Handles cmsModificarCliente.Opening
        If dgvProceso.SelectedRows.Count = 1 Then
            Me.btnModificarCliente.Enabled = True
            If colNroTarjeta.Visible AndAlso CType(Me.dgvProceso.CurrentRow.DataBoundItem, libro_diario).v_PrimerPagoCtaCteComprobante = "" Then
                Me.btnModificarNroTarjeta.Visible = True
            Else
                Me.btnModificarNroTarjeta.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the client for the current row, then re-runs the search so the grid reflects any
    ''' changes.
    ''' </summary>
    Private Sub btnModificarCliente_Click(sender As Object, e As EventArgs) Handles btnModificarCliente.Click
        Dim FrmAsociado As New FrmAsociado(CType(Me.dgvProceso.CurrentRow.DataBoundItem, libro_diario).Entidad.Cliente, ClsVariablesSesion.Instancia)
        FrmAsociado.ShowDialog()
        ' Passing Nothing is enough, because the search handler does not use its arguments.
        btnBuscarProceso_Click(Nothing, Nothing)
    End Sub

    Private Sub btnModificarNroTarjeta_Click(sender As Object, e As EventArgs) Handles btnModificarNroTarjeta.Click
        If dgvProceso.SelectedRows.Count = 1 Then
            ' Keeps the current row in Cls.LibroDiario, so the dialog text and the update below
            ' work on the same entry.
            Cls.LibroDiario = Me.dgvProceso.CurrentRow.DataBoundItem
            ' The dialog is pre-filled with the current number, and the value the user enters is
            ' returned through its Tag.
            Dim modificar As New FrmIngresar("Modificar Nro. de Tarjeta de " & Cls.LibroDiario.vEntidadAyN, "Nuevo Nro.:", Cls.LibroDiario.v_PrimerPagoCtaCteComprobante, "S"c, 0D, True, True)
            If modificar.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only the invoice's first payment is read and updated, and only when its voucher
                ' is not Nothing.
                If Cls.LibroDiario.Proceso.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte.comprobante).First IsNot Nothing Then
                    Cls.LibroDiario.Proceso.Factura.lst_Pago.First.PagoCtaCte.comprobante = modificar.Tag
                    ' Saves the change through the convenio's connection, then refreshes the grid
                    ' so the row's colour and the counts can update.
                    Cls.LibroDiario.Proceso.Factura.lst_Pago.First.PagoCtaCte.Update(Cls.getConn, Nothing)
                    bgsProceso.ResetBindings(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repopulates the payment-method combo with the current-account methods linked to the selected
    ''' point of sale, and empties it when nothing is selected.
    ''' </summary>
    Private Sub cbxPtoVenta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPtoVenta.SelectedIndexChanged
        If Me.cbxPtoVenta.SelectedItem IsNot Nothing Then
            With Me.cbxFormaPago
                .DisplayMember = "nombre"
                .ValueMember = "id"
                ' A method is listed only when the point of sale's "forma_pago" additional
                ' contains its id and its type is "CTA CTE".
                .DataSource = ClsEnumerados.Instancia.Formas_Pago.FindAll(
                            Function(x) DirectCast(Me.cbxPtoVenta.SelectedItem, pto_vta).hasAdicional("forma_pago", x.id) And x.tipo = "CTA CTE")
            End With
        Else
            With Me.cbxFormaPago
                .DisplayMember = "nombre"
                .ValueMember = "id"
                .DataSource = Nothing
            End With
        End If

    End Sub

    ''' <summary>
    ''' Exports the ledger grid as currently shown.
    ''' </summary>
    Private Sub ExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExcelToolStripMenuItem.Click
        modFunciones.FuncUtiles.DataGridView2Excel(Me.dgvProceso)
    End Sub
End Class
