' Lets the user split a list of pending ledger entries into several bank debit files, one batch at
' a time, through an injected generator that validates dates, names files and writes them. On load
' each ledger entry is wrapped in a RegistroLote holding precomputed DNI, CBU and remarks, and the
' filter controls are built from those wrappers. Filters only choose which wrappers are bound to
' the grid, while Incluir and a per-row debit date live on the shared wrappers and so survive
' refiltering. Generating moves the written records from the pending list into an
' ArchivoGeneradoLote, and undoing deletes that file and puts its records back. Every change ends
' by rebuilding the filter lists and rebinding both grids so that counts and totals stay in step.
Imports System.IO
Public Class FrmArmadoArchivoLotes
    ''' <summary>Fila pendiente: un libro_diario + datos precalculados en el momento de cargar</summary>
    Public Class RegistroLote
        Public ReadOnly Property Libro As modEntities.libro_diario
        Public Property Incluir As Boolean = True
        Public Property Dni As String
        Public Property UltimoDigitoDni As String
        Public Property Cliente As String
        Public Property Cbu As String
        Public Property BancoCbu As String
        Public Property Localidad As String
        Public Property Categoria As String
        Public Property Cuota As String
        Public Property Importe As Decimal
        Public Property Vencimiento As Date?
        ''' <summary>Celdas editables de la grilla: vacía = se usa la fecha de débito del archivo</summary>
        Public Property FechaDebito As Date?
        Public Property Observacion As String

        ''' <summary>
        ''' Remarks build up in order, so a row lacking both CBU and DNI ends with "Sin CBU válido /
        ''' Sin DNI", and any non-empty remark makes the pending grid highlight the row.
        ''' </summary>
        Public Sub New(l As modEntities.libro_diario, generador As IGeneradorArchivoLote)
            Libro = l
            Dni = DniCliente(l)
            ' Empty when no DNI could be found, and such rows then match a digit filter only if no
            ' digit box is checked.
            UltimoDigitoDni = If(Dni.Length > 0, Dni.Substring(Dni.Length - 1), "")
            Cliente = l.vClienteAyN
            Localidad = l.vLocalidad
            Categoria = l.v_PrimerCategoriaCliente
            Cuota = l.cuota_cuotas
            Importe = l.v_Importe
            ' Dates on or before 1/1/1900 leave Vencimiento as Nothing, so the grid shows an empty
            ' cell.
            If l.vencimiento > #1/1/1900# Then Vencimiento = l.vencimiento
            ' When the bank does not debit by CBU both fields stay empty strings, so every row
            ' falls into the same "(Sin dato)" bank group.
            If generador.UsaCBU Then
                Cbu = generador.Cbu(l)
                BancoCbu = generador.BancoCbu(l)
                If Cbu = "" Then Observacion = "Sin CBU válido"
            Else
                Cbu = ""
                BancoCbu = ""
            End If
            If Dni = "" Then Observacion = If(String.IsNullOrEmpty(Observacion), "", Observacion & " / ") & "Sin DNI"
        End Sub

        ''' <summary>
        ''' Prefers the document number; otherwise takes the CUIL, strips dashes, spaces and dots,
        ''' and when exactly 11 digits remain uses the eight middle ones, e.g. "20-07654321-3" gives
        ''' "07654321", and CLng turns it into "7654321". Any other shape returns "".
        ''' </summary>
        Public Shared Function DniCliente(l As modEntities.libro_diario) As String
            If l.Entidad.nro_documento > 0 Then Return CStr(l.Entidad.nro_documento)
            Dim cuit = If(l.Entidad.cuil, "").Replace("-", "").Replace(" ", "").Replace(".", "")
            If cuit.Length = 11 AndAlso cuit.All(AddressOf Char.IsDigit) Then Return CStr(CLng(cuit.Substring(2, 8)))
            Return ""
        End Function
    End Class

    ''' <summary>Un archivo ya generado en la sesión (queda despachado hasta que se deshaga)</summary>
    Public Class ArchivoGeneradoLote
        Public Property NombreArchivo As String
        Public Property RutaArchivo As String
        Public Property Criterio As String
        Public Property FechaDebito As Date
        Public Property Lineas As Integer
        Public Property Total As Decimal
        Public Property lstRegistros As New List(Of RegistroLote)
        Public ReadOnly Property Cantidad As Integer
            Get
                Return lstRegistros.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' ToString returns Texto so the combo and checked list show the label with its count, while
    ''' Valor keeps the raw value used for filtering; a Valor of Nothing marks the "(Todas)" entry.
    ''' </summary>
    Private Class ItemFiltro
        Public Property Valor As String
        Public Property Texto As String
        Public Overrides Function ToString() As String
            Return Texto
        End Function
    End Class

    Private Const TODAS As String = "(Todas)"
    Private Const SIN_DATO As String = "(Sin dato)"

    Private ReadOnly _generador As IGeneradorArchivoLote
    Private ReadOnly _lstLibroDiario As List(Of modEntities.libro_diario)
    Private ReadOnly _fechaDebitoPropuesta As Date
    ''' <summary>
    ''' Not ReadOnly because CargarPendientes replaces the list; after that it is only changed in
    ''' place by generating and undoing.
    ''' </summary>
    Private _lstPendientes As New List(Of RegistroLote)
    Private ReadOnly _lstGenerados As New List(Of ArchivoGeneradoLote)
    Private ReadOnly _lstChkDigitos As New List(Of CheckBox)
    ''' <summary>
    ''' Set while code changes the filter controls itself, so their change events return early
    ''' instead of refiltering once per control.
    ''' </summary>
    Private _cargandoFiltros As Boolean = False
    ' The grids' sources carry their item type from the start: under Mono a grid bound to an
    ' untyped source shows no cell values once the list arrives.
    Private bgsPendientes As New BindingSource(GetType(RegistroLote), "")
    Private bgsGenerados As New BindingSource(GetType(ArchivoGeneradoLote), "")

    Public Sub New(generador As IGeneradorArchivoLote, lstLibroDiario As List(Of modEntities.libro_diario), fechaDebitoPropuesta As Date)
        InitializeComponent()
        _generador = generador
        _lstLibroDiario = lstLibroDiario
        _fechaDebitoPropuesta = fechaDebitoPropuesta
    End Sub

#Region "Carga"
    ''' <summary>
    ''' Order matters: the wrappers must exist before the filter lists are grouped from them, and
    ''' the grids are bound only after the combos have items, so the final AplicarFiltros runs once
    ''' with every control in a consistent state.
    ''' </summary>
    Private Sub FrmArmadoArchivoLotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim frmpadre As Form = Me
        modEstilos.ClsEstilo.AplicarEstilo(frmpadre, modEntities.ClsVariablesSesion.Instancia)
        Me.Text = "Armado de archivos por lotes - " & _generador.NombreBanco
        dtpFechaDebito.Value = _fechaDebitoPropuesta
        txtCarpeta.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ToolTip1.SetToolTip(dtpFechaDebito, "Fecha de débito de todos los registros del archivo (salvo los que tengan fecha propia)")
        ToolTip1.SetToolTip(btnDeshacer, "Borra el archivo seleccionado y devuelve sus registros a pendientes")

        'CheckBoxes de dígito final como filtro rápido
        For i = 0 To 9
            Dim chk As New CheckBox With {.Text = CStr(i), .Tag = CStr(i), .AutoSize = True, .Margin = New Padding(0, 3, 6, 0)}
            AddHandler chk.CheckedChanged, AddressOf Filtro_Changed
            _lstChkDigitos.Add(chk)
            flpDigitos.Controls.Add(chk)
        Next

        'Bancos de débito: sólo tienen sentido si el generador usa CBU
        lblBancoCbu.Visible = _generador.UsaCBU
        clbBancoCbu.Visible = _generador.UsaCBU
        colCbu.Visible = _generador.UsaCBU
        colBancoCbu.Visible = _generador.UsaCBU

        CargarPendientes()
        Dim objBarraProgreso = modFunciones.FuncUtiles.CargarBarraDeProgreso("Armando filtros y grilla...")
        Try
            CargarListasFiltros()
            dgvPendientes.DataSource = bgsPendientes
            dgvGenerados.DataSource = bgsGenerados
            btnDeshacer.Enabled = False
            AplicarFiltros()
        Finally
            modFunciones.FuncUtiles.CerrarBarraDeProgreso(objBarraProgreso)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one RegistroLote per ledger entry behind its own progress form, which is closed in
    ''' Finally even if building a wrapper throws.
    ''' </summary>
    Private Sub CargarPendientes()
        Dim objBarraProgreso As Form = Nothing
        Dim objProgreso As New ProgressBar
        Dim lblProgreso As New Label
        Try
            objBarraProgreso = modFunciones.FuncUtiles.FormularioProgreso(objProgreso, lblProgreso)
            ' The maximum is at least 1 so an empty list still gives a valid bar and the
            ' percentage never divides by zero.
            objProgreso.Maximum = Math.Max(_lstLibroDiario.Count, 1)
            lblProgreso.Text = "Cargando registros: 0%"
            objBarraProgreso.Show()
            Application.DoEvents()

            _lstPendientes = New List(Of RegistroLote)
            For Each x In _lstLibroDiario
                _lstPendientes.Add(New RegistroLote(x, _generador))
                objProgreso.Value = Math.Min(objProgreso.Value + 1, objProgreso.Maximum)
                ' The label and message pump update only every 200 records, e.g. with 1,000
                ' entries at 200, 400 and so on, shown as 20%, 40%; DoEvents lets the progress
                ' form repaint during the loop.
                If objProgreso.Value Mod 200 = 0 Then
                    lblProgreso.Text = "Cargando registros: " & CStr(Math.Round((objProgreso.Value * 100) / objProgreso.Maximum, 0)) & "%"
                    Application.DoEvents()
                End If
            Next
        Finally
            modFunciones.FuncUtiles.CerrarBarraDeProgreso(objBarraProgreso)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilt after each generate or undo because the counts in the labels change; Nothing and ""
    ''' are grouped together as "" and shown as "(Sin dato)", e.g. "(Sin dato) (12)".
    ''' </summary>
    Private Sub CargarListasFiltros()
        _cargandoFiltros = True
        Try
            'Bancos de débito actualmente marcados (sobreviven al refresco)
            Dim marcados = BancosMarcados()

            clbBancoCbu.Items.Clear()
            For Each x In From r In _lstPendientes Group By Banco = If(r.BancoCbu, "") Into Count() Order By Banco
                Dim item As New ItemFiltro With {.Valor = x.Banco, .Texto = If(x.Banco = "", SIN_DATO, x.Banco) & " (" & x.Count.ToString("N0") & ")"}
                clbBancoCbu.Items.Add(item, marcados.Contains(x.Banco))
            Next

            CargarCombo(cbxLocalidad, (From r In _lstPendientes Select r.Localidad).ToList)
            CargarCombo(cbxCategoria, (From r In _lstPendientes Select r.Categoria).ToList)
        Finally
            _cargandoFiltros = False
        End Try
    End Sub

    ''' <summary>Recarga un combo preservando la selección (por valor) si todavía existe</summary>
    Private Sub CargarCombo(cbx As ComboBox, lstValores As List(Of String))
        ' Reads the previously selected value before clearing, because clearing drops the
        ' selection.
        Dim seleccion = If(cbx.SelectedItem IsNot Nothing, CType(cbx.SelectedItem, ItemFiltro).Valor, Nothing)
        cbx.Items.Clear()
        cbx.Items.Add(New ItemFiltro With {.Valor = Nothing, .Texto = TODAS})
        For Each x In From v In lstValores Group By Valor = If(v, "") Into Count() Order By Valor
            cbx.Items.Add(New ItemFiltro With {.Valor = x.Valor, .Texto = If(x.Valor = "", SIN_DATO, x.Valor) & " (" & x.Count.ToString("N0") & ")"})
        Next
        ' Falls back to "(Todas)"; the loop starts at 1 to skip that entry, so a selected value
        ' that no longer has pending rows simply leaves the combo on "(Todas)".
        cbx.SelectedIndex = 0
        If seleccion IsNot Nothing Then
            For i = 1 To cbx.Items.Count - 1
                If CType(cbx.Items(i), ItemFiltro).Valor = seleccion Then cbx.SelectedIndex = i
            Next
        End If
    End Sub

    Private Function DigitosMarcados() As List(Of String)
        Return (From c In _lstChkDigitos Where c.Checked Select CStr(c.Tag)).ToList
    End Function

    Private Function BancosMarcados() As List(Of String)
        Return (From i As ItemFiltro In clbBancoCbu.CheckedItems Select i.Valor).ToList
    End Function

    Private Function ValorCombo(cbx As ComboBox) As String
        Return If(cbx.SelectedItem Is Nothing, Nothing, CType(cbx.SelectedItem, ItemFiltro).Valor)
    End Function

    ''' <summary>Pendientes que cumplen todos los filtros activos (no toca el checkbox Incluir)</summary>
    Private Function Filtrados() As List(Of RegistroLote)
        Dim digitos = DigitosMarcados()
        Dim bancos = BancosMarcados()
        Dim loc = ValorCombo(cbxLocalidad)
        Dim cat = ValorCombo(cbxCategoria)
        Dim cliente = txtCliente.Text.Trim.ToUpper
        Return (From r In _lstPendientes
                Where (digitos.Count = 0 OrElse digitos.Contains(r.UltimoDigitoDni)) _
                    AndAlso (bancos.Count = 0 OrElse bancos.Contains(r.BancoCbu)) _
                    AndAlso (loc Is Nothing OrElse If(r.Localidad, "") = loc) _
                    AndAlso (cat Is Nothing OrElse If(r.Categoria, "") = cat) _
                    AndAlso (cliente = "" OrElse If(r.Cliente, "").ToUpper.Contains(cliente) OrElse r.Dni.Contains(cliente))
                ).ToList
    End Function

    ''' <summary>
    ''' Builds the readable description stored with a generated file, e.g. "DNI terminado en 3,7 /
    ''' Localidad Centro (15) / 2 excluidos a mano"; combo parts use the combo's Text, so they carry
    ''' the count suffix shown in the list.
    ''' </summary>
    Private Function CriterioActual(cantExcluidos As Integer) As String
        Dim lst As New List(Of String)
        Dim dig = DigitosMarcados()
        If dig.Count > 0 Then lst.Add("DNI terminado en " & String.Join(",", dig))
        Dim bancos = BancosMarcados()
        If bancos.Count > 0 Then lst.Add("Banco CBU " & String.Join(",", bancos.Select(Function(b) If(b = "", SIN_DATO, b))))
        If ValorCombo(cbxLocalidad) IsNot Nothing Then lst.Add("Localidad " & cbxLocalidad.Text)
        If ValorCombo(cbxCategoria) IsNot Nothing Then lst.Add("Categoría " & cbxCategoria.Text)
        If txtCliente.Text.Trim <> "" Then lst.Add("Cliente """ & txtCliente.Text.Trim & """")
        If lst.Count = 0 Then lst.Add("Todos los pendientes")
        If cantExcluidos > 0 Then lst.Add(CStr(cantExcluidos) & " excluidos a mano")
        Return String.Join(" / ", lst)
    End Function

    Private Sub AplicarFiltros()
        Dim lst = Filtrados()
        ' Each filter pass binds a new list, but the RegistroLote objects are shared. Incluir and
        ' FechaDebito therefore survive refiltering and keep their values when rows reappear.
        ' The grid is unbound first: Mono's grid throws when its current row lies past the end
        ' of the new list.
        dgvPendientes.DataSource = Nothing
        bgsPendientes.DataSource = New modEntities.SortList(Of RegistroLote)(lst)
        dgvPendientes.DataSource = bgsPendientes
        ' Forces the grid to re-read the whole list and its schema after the source has been
        ' swapped.
        bgsPendientes.ResetBindings(False)
        ActualizarResumen()
    End Sub

    ''' <summary>
    ''' Counts and sums only what is bound to the grid, i.e. the filtered rows, against the full
    ''' pending count, and enables Generar only when at least one of those rows is included.
    ''' </summary>
    Private Sub ActualizarResumen()
        Dim enGrilla As IEnumerable(Of RegistroLote) = CType(bgsPendientes.DataSource, IEnumerable(Of RegistroLote))
        ' Guards the case where nothing has been bound yet.
        If enGrilla Is Nothing Then enGrilla = New List(Of RegistroLote)
        Dim incluidos = (From r In enGrilla Where r.Incluir).ToList
        lblResumen.Text = String.Format("Filtrados: {0:N0} de {1:N0} pendientes  —  Incluidos: {2:N0} por {3:C2}", enGrilla.Count, _lstPendientes.Count, incluidos.Count, incluidos.Sum(Function(r) r.Importe))
        btnGenerar.Enabled = incluidos.Count > 0
    End Sub

    Private Sub Filtro_Changed(sender As Object, e As EventArgs) Handles cbxLocalidad.SelectedIndexChanged, cbxCategoria.SelectedIndexChanged, txtCliente.TextChanged
        If _cargandoFiltros Then Exit Sub
        AplicarFiltros()
    End Sub

    Private Sub clbBancoCbu_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbBancoCbu.ItemCheck
        If _cargandoFiltros Then Exit Sub
        'El ItemCheck se dispara antes de actualizar CheckedItems
        BeginInvoke(New MethodInvoker(AddressOf AplicarFiltros))
    End Sub

    ''' <summary>
    ''' The flag suppresses the ten CheckedChanged events so the grid is refiltered once at the end
    ''' instead of once per box.
    ''' </summary>
    Private Sub MarcarDigitos(valor As Boolean)
        _cargandoFiltros = True
        For Each c In _lstChkDigitos
            c.Checked = valor
        Next
        _cargandoFiltros = False
        AplicarFiltros()
    End Sub

    Private Sub lnkDigitosTodos_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDigitosTodos.LinkClicked
        MarcarDigitos(True)
    End Sub

    Private Sub lnkDigitosNinguno_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDigitosNinguno.LinkClicked
        MarcarDigitos(False)
    End Sub

    Private Sub btnLimpiarFiltros_Click(sender As Object, e As EventArgs) Handles btnLimpiarFiltros.Click
        LimpiarFiltros()
        AplicarFiltros()
    End Sub

    ''' <summary>
    ''' Leaves refiltering to the caller: the button calls AplicarFiltros, and generating calls
    ''' RefrescarDespuesDeCambio, which also rebuilds the combos.
    ''' </summary>
    Private Sub LimpiarFiltros()
        _cargandoFiltros = True
        For Each c In _lstChkDigitos
            c.Checked = False
        Next
        For i = 0 To clbBancoCbu.Items.Count - 1
            ' Unchecking raises ItemCheck, which returns early because of the flag instead of
            ' queuing a refilter per bank.
            clbBancoCbu.SetItemChecked(i, False)
        Next
        ' Relies on index 0 being "(Todas)", which CargarCombo always inserts first.
        cbxLocalidad.SelectedIndex = 0
        cbxCategoria.SelectedIndex = 0
        txtCliente.Text = ""
        _cargandoFiltros = False
    End Sub

    ''' <summary>
    ''' Affects only the rows that pass the current filters, since hidden pending rows are not in
    ''' the bound list.
    ''' </summary>
    Private Sub MarcarIncluir(valor As Boolean)
        ' Commits any checkbox edit in progress first so it is not applied afterwards on top of
        ' the bulk value.
        dgvPendientes.EndEdit()
        'Barre todo lo cargado, no sólo la página visible
        For Each r In CType(bgsPendientes.DataSource, IEnumerable(Of RegistroLote))
            r.Incluir = valor
        Next
        bgsPendientes.ResetBindings(False)
        ActualizarResumen()
    End Sub

    Private Sub lnkIncluirTodos_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkIncluirTodos.LinkClicked
        MarcarIncluir(True)
    End Sub

    Private Sub lnkExcluirTodos_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkExcluirTodos.LinkClicked
        MarcarIncluir(False)
    End Sub

#Region "Grilla de pendientes"
    ''' <summary>
    ''' A checkbox cell normally keeps its value uncommitted until the cell is left; committing
    ''' right away raises CellValueChanged, so the summary follows every click.
    ''' </summary>
    Private Sub dgvPendientes_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvPendientes.CurrentCellDirtyStateChanged
        If dgvPendientes.IsCurrentCellDirty AndAlso dgvPendientes.CurrentCell.OwningColumn Is colIncluir Then
            dgvPendientes.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgvPendientes_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPendientes.CellValueChanged
        If e.RowIndex >= 0 AndAlso dgvPendientes.Columns(e.ColumnIndex) Is colIncluir Then ActualizarResumen()
    End Sub

    ''' <summary>Convierte la edición de la fecha propia: texto → Date (vacío o fecha inválida → vacío)</summary>
    Private Sub dgvPendientes_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvPendientes.CellParsing
        ' Empty text becomes Nothing, which means the row uses the file's debit date, and a parsed
        ' value keeps only the date part; other text is left to the grid's own parsing.
        If dgvPendientes.Columns(e.ColumnIndex) Is colFechaDebito Then
            Dim txt = If(e.Value, "").ToString.Trim
            Dim f As Date
            If txt = "" Then
                e.Value = Nothing
                e.ParsingApplied = True
            ElseIf Date.TryParse(txt, f) Then
                e.Value = f.Date
                e.ParsingApplied = True
            End If
        End If
    End Sub

    ''' <summary>Valida la fecha propia contra lo que tolere el generador (banco)</summary>
    Private Sub dgvPendientes_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvPendientes.CellValidating
        ' Runs only while the cell is being edited, so moving through cells without editing never
        ' shows these messages; cancelling keeps the user in the cell until the value is fixed or
        ' cleared.
        If dgvPendientes.Columns(e.ColumnIndex) Is colFechaDebito AndAlso dgvPendientes.IsCurrentCellInEditMode Then
            Dim txt = If(e.FormattedValue, "").ToString.Trim
            If txt <> "" Then
                Dim f As Date
                Dim msg As String = ""
                If Not Date.TryParse(txt, f) Then
                    MessageBox.Show("Ingrese una fecha válida (dd/mm/aaaa) o deje la celda vacía para usar la fecha del archivo.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    e.Cancel = True
                ElseIf Not _generador.ValidarFechaDebito(f, msg) Then
                    MessageBox.Show(msg, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub dgvPendientes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvPendientes.DataError
        ' Cancelling suppresses the grid's default error dialog when a cell value cannot be
        ' converted.
        e.Cancel = True
    End Sub

    ''' <summary>Resalta los registros observados (error o advertencia)</summary>
    Private Sub dgvPendientes_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvPendientes.CellFormatting
        If e.RowIndex >= 0 Then
            Dim registro = TryCast(dgvPendientes.Rows(e.RowIndex).DataBoundItem, RegistroLote)
            ' The style applies to every cell of the row, so a row with any remark is painted
            ' entirely.
            If registro IsNot Nothing AndAlso Not String.IsNullOrEmpty(registro.Observacion) Then
                e.CellStyle.BackColor = Color.MistyRose
            End If
        End If
    End Sub
#End Region
#End Region

#Region "Generación"
    ''' <summary>Primera secuencia libre para hoy en la carpeta (no se pisa nada existente en disco ni en lo generado en la sesión)</summary>
    Private Function ProximaSecuencia(carpeta As String) As Integer
        For i = 1 To _generador.SecuenciaMaxima
            Dim nombre = _generador.NombreArchivo(i)
            If Not File.Exists(System.IO.Path.Combine(carpeta, nombre)) AndAlso _lstGenerados.Exists(Function(g) String.Equals(g.NombreArchivo, nombre, StringComparison.OrdinalIgnoreCase)) = False Then
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Validates everything before asking for confirmation, writes the file through the generator,
    ''' then moves only the records the generator actually wrote from pending into a new
    ''' generated-file entry.
    ''' </summary>
    Private Sub btnGenerar_Click(sender As Object, e As EventArgs) Handles btnGenerar.Click
        Try
            dgvPendientes.EndEdit()
            ' Recomputed from the current filters, so it is the same set the grid shows; the
            ' EndEdit above commits a pending Incluir or date edit first.
            Dim lote = Filtrados()
            Dim incluidos = lote.FindAll(Function(r) r.Incluir)
            If incluidos.Count = 0 Then
                MessageBox.Show("No hay registros incluidos para generar.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim fechaDebito = dtpFechaDebito.Value.Date
            Dim msg = ""
            If Not _generador.ValidarFechaDebito(fechaDebito, msg) Then
                MessageBox.Show(msg, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dtpFechaDebito.Focus()
                Exit Sub
            End If
            'Las fechas propias también las tiene que tolerar el banco
            For Each r In incluidos.Where(Function(x) x.FechaDebito.HasValue)
                If Not _generador.ValidarFechaDebito(r.FechaDebito.Value, msg) Then
                    MessageBox.Show("La fecha de débito propia de " & r.Cliente & " (" & r.FechaDebito.Value.ToString("dd/MM/yyyy") & ") no es válida: " & msg, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Next

            Dim carpeta = txtCarpeta.Text
            If Not Directory.Exists(carpeta) Then
                MessageBox.Show("La carpeta " & carpeta & " no existe.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim secuencia = ProximaSecuencia(carpeta)
            If secuencia = 0 Then
                MessageBox.Show("Ya se usaron las " & _generador.SecuenciaMaxima & " secuencias de hoy en la carpeta " & carpeta & "." & vbCrLf & "Elija otra carpeta o mueva los archivos anteriores.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim nombreArchivo = _generador.NombreArchivo(secuencia)
            Dim rutaArchivo = System.IO.Path.Combine(carpeta, nombreArchivo)

            Dim conFechaPropia = incluidos.Where(Function(r) r.FechaDebito.HasValue).Count()
            If MessageBox.Show(String.Format("Se va a generar el archivo {0} con {1:N0} registros por {2:C2}, con fecha de débito {3:dd/MM/yyyy}{4}.{5}{5}¿Continuar?", nombreArchivo, incluidos.Count, incluidos.Sum(Function(r) r.Importe), fechaDebito, If(conFechaPropia > 0, " (" & conFechaPropia & " con fecha propia)", ""), vbCrLf), "Generar archivo", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

            'Registro con fecha propia → su fecha (en vez de la del archivo)
            Dim fechasRegistro As New Dictionary(Of modEntities.libro_diario, Date)
            For Each r In incluidos.Where(Function(x) x.FechaDebito.HasValue)
                fechasRegistro(r.Libro) = r.FechaDebito.Value
            Next
            Dim resultado = _generador.Generar((From r In incluidos Select r.Libro).ToList, fechaDebito, rutaArchivo, fechasRegistro)
            If Not resultado.ArchivoEscrito Then
                MessageBox.Show("No se generó el archivo: ninguno de los registros incluidos es válido (" & resultado.lstErrores.Count & " con error).", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The exclusion count is the filtered rows the user unticked, e.g. 50 filtered and 47
            ' included gives "3 excluidos a mano".
            Dim archivo As New ArchivoGeneradoLote With {.NombreArchivo = resultado.NombreArchivo, .RutaArchivo = resultado.RutaArchivo, .Criterio = CriterioActual(lote.Count - incluidos.Count), .FechaDebito = fechaDebito, .Lineas = resultado.CantidadLineas, .Total = resultado.Total}
            'Quedan fuera del archivo los registros con error (ej: sin CBU válido)
            Dim incluidosEnArchivo = New HashSet(Of modEntities.libro_diario)(resultado.lstRegistros)
            archivo.lstRegistros = incluidos.FindAll(Function(r) incluidosEnArchivo.Contains(r.Libro))
            _lstGenerados.Add(archivo)
            _lstPendientes.RemoveAll(Function(r) incluidosEnArchivo.Contains(r.Libro))
            ' Filters are cleared so that after generating the grid shows every remaining pending
            ' row rather than an empty filtered view.
            LimpiarFiltros()
            RefrescarDespuesDeCambio()
            Dim msgEdit As String = String.Format("Se generó {0}: {1:N0} registros, {2:N0} líneas, {3:C2}.", archivo.NombreArchivo, archivo.Cantidad, archivo.Lineas, archivo.Total)
            If resultado.lstErrores.Count > 0 Then msgEdit &= vbCrLf & resultado.lstErrores.Count & " registros no se incluyeron por errores (ej: sin CBU válido) y siguen en pendientes."
            MessageBox.Show(msgEdit, "Archivo generado", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Archivos generados"
    ''' <summary>
    ''' Deletes the file before returning its records; if deletion fails nothing is moved, so the
    ''' list of generated files keeps matching what is on disk.
    ''' </summary>
    Private Sub btnDeshacer_Click(sender As Object, e As EventArgs) Handles btnDeshacer.Click
        If dgvGenerados.CurrentRow Is Nothing Then Exit Sub
        Dim archivo = CType(dgvGenerados.CurrentRow.DataBoundItem, ArchivoGeneradoLote)
        If MessageBox.Show(String.Format("Se va a borrar el archivo {0} y sus {1:N0} registros vuelven a pendientes.{2}{2}¿Continuar?", archivo.NombreArchivo, archivo.Cantidad, vbCrLf), "Deshacer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Try
            ' A file already missing from disk is not an error, and its records still go back to
            ' pending.
            If File.Exists(archivo.RutaArchivo) Then File.Delete(archivo.RutaArchivo)
        Catch ex As Exception
            MessageBox.Show("No se pudo borrar el archivo " & archivo.RutaArchivo & ": " & ex.Message & vbCrLf & "Los registros no se devolvieron a pendientes.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The same wrapper objects return, keeping their Incluir flag and own debit date from
        ' before.
        _lstPendientes.AddRange(archivo.lstRegistros)
        _lstGenerados.Remove(archivo)
        RefrescarDespuesDeCambio()
    End Sub

    ''' <summary>
    ''' Shared by generate and undo: the filter lists are rebuilt first because their counts
    ''' changed, then the pending grid is refiltered and the generated-files grid rebound.
    ''' </summary>
    Private Sub RefrescarDespuesDeCambio()
        CargarListasFiltros()
        AplicarFiltros()
        ' Clearing the source before setting the same list again makes the binding pick up items
        ' added or removed since the last bind.
        bgsGenerados.DataSource = Nothing
        bgsGenerados.DataSource = _lstGenerados
        bgsGenerados.ResetBindings(False)
        btnDeshacer.Enabled = _lstGenerados.Count > 0
        lblGenerados.Text = String.Format("Archivos generados: {0}  —  {1:N0} registros por {2:C2}", _lstGenerados.Count, _lstGenerados.Sum(Function(g) g.Cantidad), _lstGenerados.Sum(Function(g) g.Total))
    End Sub
#End Region

#Region "Botonera"
    Private Sub btnCarpeta_Click(sender As Object, e As EventArgs) Handles btnCarpeta.Click
        Using dialogo As New FolderBrowserDialog
            dialogo.SelectedPath = txtCarpeta.Text
            dialogo.Description = "Carpeta donde se guardan los archivos"
            If dialogo.ShowDialog = DialogResult.OK Then txtCarpeta.Text = dialogo.SelectedPath
        End Using
    End Sub

    Private Sub btnAbrirCarpeta_Click(sender As Object, e As EventArgs) Handles btnAbrirCarpeta.Click
        ' The path is quoted so folders with spaces open correctly in the file explorer.
        If Directory.Exists(txtCarpeta.Text) Then Process.Start("explorer.exe", """" & txtCarpeta.Text & """")
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        Me.Close()
    End Sub

    Private Sub FrmArmadoArchivoLotes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Asks only when at least one file was generated and pending rows remain; the default
        ' button is No, so pressing Enter keeps the form open.
        If _lstGenerados.Count > 0 AndAlso _lstPendientes.Count > 0 Then
            If MessageBox.Show(String.Format("Quedan {0:N0} registros sin generar por {1:C2}.{2}Si cierra, al volver a buscar aparecen todos de nuevo como pendientes (también los que ya se generaron).{2}{2}¿Cerrar igual?", _lstPendientes.Count, _lstPendientes.Sum(Function(r) r.Importe), vbCrLf), "Registros pendientes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FrmArmadoArchivoLotes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' While a cell is being edited, Escape is left to cancel that edit instead of closing the
        ' form.
        If e.KeyCode = Keys.Escape AndAlso Not dgvPendientes.IsCurrentCellInEditMode Then Me.Close()
    End Sub
#End Region

End Class
