' Lets the user import a bank response file, review its records in a grid, remove duplicates,
' confirm the payment processing, and then export results to Excel or CSV. All run data lives in
' the ClsRendiciones instance Cls, which is replaced on every import, while _rendicionProcesada
' and _procesando gate what the buttons may do. Confirming opens a transaction and runs
' ProcesarRptaBco on a task while the UI thread pumps messages. It then commits or rolls back,
' offers to export, and renames the processed input files. Export of saldos a favor only makes
' sense after a successful confirm, because that list is filled during processing.
Imports System.IO
Imports modEntities
Imports modFunciones

Partial Public Class FrmRendiciones

    ''' <summary>
    ''' Chooses the export helper: ExportarGrilla sends Csv to the CSV helper and every other value
    ''' to the Excel helper.
    ''' </summary>
    Private Enum FormatoExportacion
        Excel
        Csv
    End Enum

    ''' <summary>
    ''' Holds the imported lines, saldos a favor, transaction and input file list of the current
    ''' run; a new instance is created on each import so nothing from a previous file is kept.
    ''' </summary>
    Private Cls As New ClsRendiciones

    Sub New()
        InitializeComponent()
        ' Columns come from the designer; without this, binding a list would add a column for
        ' every property of the bound type.
        dgvConvenio.AutoGenerateColumns = False
        Cls.lstLibroDiario = Nothing
    End Sub

    Private Sub FrmRendiciones_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        lblError.Visible = False
        LblErrEntidad.Visible = False
        ' Confirm stays off until a file is bound; DataBindingComplete and ActualizarTotales turn
        ' it on.
        btnConfirmar.Enabled = False
    End Sub

#Region "Botones"

    Private Sub btnSeleArchivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSeleArchivo.Click

        Try

            ' VaciarRegistros runs after the new instance so that _rendicionProcesada is reset and
            ' a new file can be confirmed even after an earlier one was processed.
            Cls = New ClsRendiciones
            VaciarRegistros()
            ' If reading fails, the exception skips binding and totals and leaves the form in the
            ' cleared state.
            Cls.ImportarArchivo(False)
            EnlazarGrilla()

            ActualizarTotales()
            ActualizarColumnaNroTarjetaNuevo()
            ' The button is only shown when records were imported; ActualizarEstadoExportar then
            ' decides whether it is enabled.
            btnExportar.Visible = Cls.lstArchivoRespBco.Count > 0
            ActualizarEstadoExportar()

        Catch ex As System.Exception
            RegistrarError("Importar archivo", ex)
            MessageBox.Show("Error en la importación" + vbCrLf + ex.Message, "Error Importar", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Reversions and normal records are summed separately, and Confirmado is compared with the
    ''' exact strings "SI" and "NO". For example, a normal record SI 100, a reversion SI 40 and a
    ''' normal record NO 25 give Total Rendiciones 100, Total Reversiones 40, 3 records, 2 confirmed
    ''' and 1 not confirmed.
    ''' </summary>
    Private Sub ActualizarTotales()
        Dim totalConfirmado As Decimal
        totalConfirmado = Cls.lstArchivoRespBco.
                    Where(Function(l)
                              Return Not l.EsUnaReversion AndAlso (l.Confirmado = "SI")
                          End Function).Sum(Function(l) l.Importe)

        ' Rounded to two decimals and formatted as currency of the current culture.
        lblTotalConfir.Text = String.Format("Total Rendiciones: {0:c}", Math.Round(totalConfirmado, 2))

        Dim reversiones As List(Of ArchivoRespBco)
        reversiones = Cls.lstArchivoRespBco.
                    Where(Function(l)
                              Return l.EsUnaReversion AndAlso (l.Confirmado = "SI")
                          End Function).Select(Function(l) l).ToList

        Dim totalReversiones As Decimal
        totalReversiones = reversiones.Sum(Function(x) x.Importe)

        lblTotalReversiones.Text = String.Format("Total Reversiones: {0:c}", Math.Round(totalReversiones, 2))


        lblRegistros.Text = "Cantidad de Registros: " & Cls.lstArchivoRespBco.Count

        Dim confirmados As Integer
        confirmados = Cls.lstArchivoRespBco.
                    Where(Function(l)
                              Return (l.Confirmado = "SI")
                          End Function).ToList.Count

        LblCantConfir.Text = "Cantidad de Confirmados: " & confirmados

        Dim noConfirmados As Integer
        noConfirmados = Cls.lstArchivoRespBco.
            Where(Function(l)
                      Return l.Confirmado = "NO"
                  End Function).ToList.Count


        ' The error label is made visible here but not hidden; VaciarRegistros clears its text on
        ' the next import.
        If Cls.lstArchivoRespBco.Count > 0 Then

            If noConfirmados > 0 Then
                lblError.Visible = True
                lblError.Text = "No Confirmados: " & noConfirmados & " Cliente"
            End If

            ' Also called after removing duplicates, so the processed flag keeps Confirm off for a
            ' run that was already committed.
            btnConfirmar.Enabled = Not _rendicionProcesada

        End If

    End Sub

    ''' <summary>
    ''' The extra card column is shown only if at least one record has a non-blank new card number;
    ''' this is re-run after each rebinding because the saldos export hides the column.
    ''' </summary>
    Private Sub ActualizarColumnaNroTarjetaNuevo()
        Dim existeTarjetaNueva = Cls.lstArchivoRespBco IsNot Nothing AndAlso
            Cls.lstArchivoRespBco.Exists(Function(x) Not String.IsNullOrWhiteSpace(x.NroTarjetaNuevo))
        colNroTarjetaNuevo.Visible = existeTarjetaNueva
    End Sub

    ''' <summary>
    ''' Colors in red the rows whose Confirmado is exactly "NO"; the other rows keep the default
    ''' style.
    ''' </summary>
    Private Sub Pintar()
        Dim row As DataGridViewRow

        For Each row In Me.dgvConvenio.Rows
            Dim venc = CType(row.DataBoundItem, ArchivoRespBco)

            If (venc.Confirmado = "NO") Then
                row.DefaultCellStyle.BackColor = Color.Red
            End If

        Next

    End Sub

    ''' <summary>
    ''' Resets flags, labels and the grid before a new import; the grid is emptied by binding it to
    ''' lstLibroDiario, which was just set to Nothing.
    ''' </summary>
    Private Sub VaciarRegistros()

        btnConfirmar.Enabled = False
        _rendicionProcesada = False
        btnExportar.Visible = False
        Cls.lstLibroDiario = Nothing
        Cls.lstSaldoAFavor = Nothing
        dgvConvenio.DataSource = Cls.lstLibroDiario
        dgvConvenio.Refresh()

        lblTotalConfir.Text = "Total Rendiciones: 0"
        lblRegistros.Text = "Cant. de Registros: 0"
        LblCantConfir.Text = "Cant. de Confirmados: 0"
        lblTotalCobrados.Text = "Total Cobrados: 0"
        lblError.Text = ""
        LblErrEntidad.Text = ""
    End Sub

    Private Sub EnlazarGrilla()
        ' Every rebinding raises DataBindingComplete, which re-evaluates the Confirm and duplicate
        ' buttons and repaints the rows.
        dgvConvenio.DataSource = New SortList(Of ArchivoRespBco)(Cls.lstArchivoRespBco)
    End Sub

    ''' <summary>
    ''' Handles the Confirm button. The rendición is processed in one transaction, which is
    ''' committed only if the background task ends without fault.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirmar.Click

        Dim mensaje As DialogResult
        mensaje = MessageBox.Show("Esta seguro que desea procesar la rendicón del Banco." &
                                  vbCrLf & "Si es asi asegurese de que los archivos a procesar no esten siendo ocupados por otro programa. ",
                                  "Generación", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If mensaje = Windows.Forms.DialogResult.Yes Then

            ' If any child control fails validation, the click ends with no message.
            If Me.ValidateChildren = True Then

                Dim ok As Boolean = False
                Dim totalCobrado As Decimal
                Dim msgCtasNoActualizarError As String = ""

                Dim formProcesando As Form = Nothing
                Dim transaccionIniciada As Boolean = False

                ' Locking happens before the transaction opens: the grid is unbound, the form is
                ' disabled and _procesando blocks closing.
                BloquearPantallaDuranteProceso(True)

                Try
                    Cls.IniciarTrn()
                    ' Set right after IniciarTrn so the Catch block only attempts a rollback when
                    ' a transaction really exists.
                    transaccionIniciada = True

                    formProcesando = FuncUtiles.CargarBarraDeProgreso

                    ' totalCobrado and msgCtasNoActualizarError are read after the task ends, as
                    ' the outputs of ProcesarRptaBco.
                    Dim tarea = New Task(Sub() Cls.ProcesarRptaBco(totalCobrado, msgCtasNoActualizarError))
                    tarea.Start()

                    ' Polls every 20 ms and pumps messages so the progress form keeps painting;
                    ' the form is disabled, so user input cannot start other handlers meanwhile.
                    While Not tarea.IsCompleted
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    End While

                    If tarea.IsFaulted Then
                        ' Task.Exception is an AggregateException; the Catch below uses
                        ' GetBaseException to show the inner message.
                        Throw tarea.Exception
                    End If

                    Cls.gettrn.Commit()

                    ok = True

                Catch ex As System.Exception
                    If transaccionIniciada Then
                        Try
                            ' A failing rollback is only logged, so the original error is still
                            ' reported to the user.
                            Cls.gettrn.Rollback()
                        Catch exRollback As System.Exception
                            RegistrarError("Rollback de la rendición", exRollback)
                        End Try
                    End If

                    RegistrarError("Procesar rendición", ex)

                    ' Closed before the error dialog so it does not cover it; cleared so the
                    ' Finally block receives Nothing instead of the closed form.
                    FuncUtiles.CerrarBarraDeProgreso(formProcesando)
                    formProcesando = Nothing

                    MessageBox.Show(String.Format("Ocurrió un error al procesar la rendición y la operación fue cancelada.{0}{1}Detalle: {2}",
                                                  vbCrLf, vbCrLf, ex.GetBaseException().Message),
                                    "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    FuncUtiles.CerrarBarraDeProgreso(formProcesando)
                    ' Runs after success or failure; it re-enables the form, rebinds the grid and
                    ' restores the new card column.
                    BloquearPantallaDuranteProceso(False)
                End Try

                ' Post-processing runs only after the commit; the processed flag keeps this run
                ' from being confirmed twice.
                If ok Then
                    _rendicionProcesada = True
                    btnConfirmar.Enabled = False

                    MessageBox.Show("Se procesó correctamente el archivo de liquidación ", "Atención",
                                                MessageBoxButtons.OK,
                                                MessageBoxIcon.Information)

                    'Grabar detalle con reversiones no realizadas
                    If Not String.IsNullOrWhiteSpace(msgCtasNoActualizarError) Then

                        Try
                            Dim msg As String = String.Format("REVERSIONES NO REALIZADAS:{0}{1}",
                                                          vbCrLf, msgCtasNoActualizarError)
                            ' If writing the log fails, the dialog in the Catch shows the full
                            ' list of failed reversions instead.
                            Cls.GuardarArchivoLog(msg)

                            MessageBox.Show(String.Format("No se pudo relizar las reversiones de algunas cuotas.{0}Se generó un Archivo en el Escritorio con más detalles acerca del error. ",
                                                          vbCrLf),
                                            "Aviso",
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Warning)
                        Catch ex As System.Exception
                            RegistrarError("Guardar log de reversiones", ex)

                            MessageBox.Show(String.Format("No se pudo relizar las reversiones de algunas cuotas:{0}{1}{2}",
                                                          vbCrLf, vbCrLf,
                                                          msgCtasNoActualizarError),
                                            "Aviso",
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Warning)
                        End Try
                    End If

                    lblTotalCobrados.Text = String.Format("Total Cobrados: {0:c}", Math.Round(totalCobrado, 2))

                    'Habilitar exportación (el botón queda activo si hay saldos a favor, o si había no confirmados exportables)
                    btnExportar.Visible = True
                    ' Recomputed now because saldos a favor become exportable only once
                    ' _rendicionProcesada is True.
                    ActualizarEstadoExportar()

                    'Ofrecer exportar de inmediato.
                    'Se exporta el mismo paquete que se puede bajar luego manualmente.
                    If btnExportar.Enabled AndAlso
                       MessageBox.Show(String.Format("¿Desea exportar ahora los resultados de la rendición?{0}{1}También puede hacerlo más tarde con el botón ""Exportar Resultados"".", vbCrLf, vbCrLf),
                                        "Exportar Resultados",
                                        MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                        ' Both exports are attempted and each returns False when there is nothing
                        ' to export; an exception in the first one skips the second.
                        Try
                            ExportarNoConfirmados()
                            ExportarSaldosAFavor()

                        Catch exAuto As System.Exception
                            RegistrarError("Exportación al confirmar", exAuto)
                            MessageBox.Show(String.Format("El archivo se procesó correctamente, pero ocurrió un error al exportar los resultados.{0}{1}Puede volver a exportarlos manualmente con el botón ""Exportar Resultados"".{2}{3}Detalle: {4}",
                                                          vbCrLf, vbCrLf, vbCrLf, vbCrLf, exAuto.Message),
                                            "Error al exportar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End Try

                    End If

                    ' Runs whether or not the export succeeded, so the input files are marked as
                    ' processed in either case.
                    RenombrarArchivosProcesados()
                    btnConfirmar.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' True while a confirm is running; it cancels closing the form and keeps Confirm disabled on
    ''' rebinding.
    ''' </summary>
    Private _procesando As Boolean = False
    ''' <summary>
    ''' Set only after a successful commit and reset on each import; it gates Confirm and the saldos
    ''' a favor export.
    ''' </summary>
    Private _rendicionProcesada As Boolean = False


    Private Sub BloquearPantallaDuranteProceso(bloquear As Boolean)

        _procesando = bloquear

        If bloquear Then
            ' Unbinding raises DataBindingComplete with no rows, which disables Confirm and the
            ' duplicate search.
            dgvConvenio.DataSource = Nothing

        Else
            EnlazarGrilla()
            ActualizarColumnaNroTarjetaNuevo()
        End If

        Me.Enabled = Not bloquear
        Me.UseWaitCursor = bloquear

    End Sub

    ''' <summary>
    ''' Renames each input file by copy and delete; paths already containing "procesado" in any case
    ''' are skipped. The suffix joins the day, month and year numbers with no padding or separators,
    ''' and the time HHmmss is appended when the target name already exists.
    ''' </summary>
    Private Sub RenombrarArchivosProcesados()
        If Cls.ArchivosAProcesar IsNot Nothing Then

            Dim appendFecha As String = ClsMain.FechaHoy.Day & ClsMain.FechaHoy.Month & ClsMain.FechaHoy.Year
            Dim ArchivosNoProcesados As List(Of String) = New List(Of String)

            For Each archivo As String In Cls.ArchivosAProcesar

                If Not archivo.ToLower().Contains("procesado") Then
                    Try
                        Dim nuevaRuta As String = archivo & "_procesado" & appendFecha

                        If (File.Exists(nuevaRuta)) Then
                            nuevaRuta = nuevaRuta & "_" & DateTime.Now.ToString("HHmmss")
                        End If

                        ' Copy and delete are separate steps; if the delete fails the copy remains
                        ' and the original is listed for the user to remove by hand.
                        My.Computer.FileSystem.CopyFile(archivo, nuevaRuta)

                        My.Computer.FileSystem.DeleteFile(archivo)

                    Catch ex As System.Exception
                        RegistrarError(String.Format("Renombrar archivo procesado {0}", archivo), ex)
                        ArchivosNoProcesados.Add(Path.GetFileName(archivo))

                    End Try
                End If

            Next

            If ArchivosNoProcesados.Count > 0 Then
                MessageBox.Show(String.Format("No se pudieron renombrar/eliminar los siguientes archivos procesados. Por favor recuerde borrarlos para no volver a procesarlos:{0}{1}{2}",
                                              vbCrLf, vbCrLf, String.Join(vbCrLf, ArchivosNoProcesados)),
                                "Borrando archivo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Appends the context and full exception text to a daily file on the desktop; any failure is
    ''' swallowed so logging from inside Catch blocks cannot raise a new error.
    ''' </summary>
    Private Sub RegistrarError(contexto As String, ex As System.Exception)

        Try
            Dim rutaLog As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop,
                                                 String.Format("Errores_Rendiciones_{0}.txt", Date.Now.ToString("dd-MM-yyyy")))

            My.Computer.FileSystem.WriteAllText(rutaLog,
                                                String.Format("[{0}] {1}{2}{3}{4}{5}",
                                                    Date.Now.ToString("dd/MM/yyyy HH:mm:ss"), contexto, vbCrLf, ex.ToString, vbCrLf, vbCrLf),
                                                True)
        Catch
            ' No se pudo registrar el error
        End Try
    End Sub

    ''' <summary>
    ''' nombreArchivo reaches only the CSV helper; the Excel helper receives just the grid.
    ''' </summary>
    Private Function ExportarGrilla(dgv As DataGridView, formato As FormatoExportacion, Optional nombreArchivo As String = "") As Boolean
        Select Case formato
            Case FormatoExportacion.Csv
                Return FuncUtiles.ExportDataGridViewToCSV(dgv, nombreArchivo)
            Case Else
                Return FuncUtiles.DataGridView2Excel(dgv)
        End Select
    End Function

    ''' <summary>
    ''' Un registro se exporta si no fue confirmado, o si no es una reversión
    ''' y tiene una descripción de confirmación.
    ''' </summary>
    Private Shared Function EsNoConfirmadoParaExportar(x As ArchivoRespBco) As Boolean
        ' For example, a normal record with Confirmado "SI" and a description is exported, while a
        ' reversion with "SI" and a description is not.
        Return x.Confirmado = "NO" OrElse (Not x.EsUnaReversion AndAlso Not String.IsNullOrEmpty(x.DescripcionConfirmacion))
    End Function

    ''' <summary>
    ''' Returns False without touching the grid when there are no saldos. Otherwise it binds the
    ''' saldos list and hides the columns that do not apply, so the export contains only the rest;
    ''' the Finally block restores the columns and the main binding even if the export throws.
    ''' </summary>
    Private Function ExportarSaldosAFavor(Optional formato As FormatoExportacion = FormatoExportacion.Excel) As Boolean
        If Cls.lstSaldoAFavor Is Nothing OrElse Cls.lstSaldoAFavor.Count = 0 Then Return False

        'Temporalmente se intercambia el DataSource para exportar los saldos a favor.
        dgvConvenio.DataSource = Cls.lstSaldoAFavor
        colFechaRendicion.Visible = False
        colCBU.Visible = False
        colConfirmado.Visible = False
        colConfirmado.Visible = False
        ColError.Visible = False
        colNroTarjeta.Visible = False
        colNroTarjetaNuevo.Visible = False

        Try
            Return ExportarGrilla(dgvConvenio, formato, "SaldosAFavor")
        Finally
            colFechaRendicion.Visible = True
            colCBU.Visible = True
            colConfirmado.Visible = True
            colConfirmado.Visible = True
            ColError.Visible = True
            colNroTarjeta.Visible = True
            EnlazarGrilla()
            ' The new card column is not set back to visible above; this call recomputes it from
            ' the records.
            ActualizarColumnaNroTarjetaNuevo()
        End Try
    End Function

    Private Function ExportarNoConfirmados(Optional formato As FormatoExportacion = FormatoExportacion.Excel) As Boolean

        ' The grid is bound directly to the filtered list, not through SortList, only for the
        ' duration of the export.
        Dim noConfirmados As List(Of ArchivoRespBco) = Cls.lstArchivoRespBco.FindAll(AddressOf EsNoConfirmadoParaExportar)

        If noConfirmados.Count = 0 Then Return False

        dgvConvenio.DataSource = noConfirmados

        Try
            ' ResultadosRendicion is used as the file name only for CSV exports.
            Return ExportarGrilla(dgvConvenio, formato, "ResultadosRendicion")

        Finally
            EnlazarGrilla()
        End Try
    End Function

    Private Sub btnExportar_Click(sender As System.Object, e As System.EventArgs) Handles btnExportar.Click
        ' Opens the export menu just below the button.
        cmsExportar.Show(btnExportar, New Point(0, btnExportar.Height))
    End Sub

    Private Sub mnuNoConfExcel_Click(sender As System.Object, e As System.EventArgs) Handles mnuNoConfExcel.Click
        ExportarManual(FormatoExportacion.Excel, esSaldosAFavor:=False)
    End Sub

    Private Sub mnuNoConfCsv_Click(sender As System.Object, e As System.EventArgs) Handles mnuNoConfCsv.Click
        ExportarManual(FormatoExportacion.Csv, esSaldosAFavor:=False)
    End Sub

    Private Sub mnuSaldosExcel_Click(sender As System.Object, e As System.EventArgs) Handles mnuSaldosExcel.Click
        ExportarManual(FormatoExportacion.Excel, esSaldosAFavor:=True)
    End Sub

    Private Sub mnuSaldosCsv_Click(sender As System.Object, e As System.EventArgs) Handles mnuSaldosCsv.Click
        ExportarManual(FormatoExportacion.Csv, esSaldosAFavor:=True)
    End Sub

    ''' <summary>
    ''' Checks the preconditions first and explains to the user why nothing can be exported; the
    ''' success message appears only when the export returned True.
    ''' </summary>
    Private Sub ExportarManual(formato As FormatoExportacion, esSaldosAFavor As Boolean)
        Try
            Dim ok As Boolean

            If esSaldosAFavor Then
                If Not _rendicionProcesada Then
                    MessageBox.Show("Los saldos a favor se generan al confirmar la rendición.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                If Cls.lstSaldoAFavor Is Nothing OrElse Cls.lstSaldoAFavor.Count = 0 Then
                    MessageBox.Show("No hay saldos a favor para exportar.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If

                ok = ExportarSaldosAFavor(formato)
            Else
                If Not Cls.lstArchivoRespBco.Exists(AddressOf EsNoConfirmadoParaExportar) Then
                    MessageBox.Show("No hay clientes no confirmados para exportar.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If

                ok = ExportarNoConfirmados(formato)
            End If

            If ok Then
                MessageBox.Show("El archivo se exportó correctamente.", "Exportar Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
            RegistrarError("Exportación manual", ex)
            MessageBox.Show(String.Format("Ocurrió un error al exportar los resultados.{0}{1}Detalle: {2}",
                                          vbCrLf, vbCrLf, ex.Message),
                            "Error al exportar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Habilita las opciones de exportación según haya clientes no confirmados
    ''' o saldos a favor para exportar, e indica el motivo cuando no los hay.
    ''' </summary>
    Private Sub ActualizarEstadoExportar()
        ' Non-confirmed records can be exported right after import, but saldos a favor require a
        ' processed rendición.
        Dim hayNoConfirmados As Boolean = Cls.lstArchivoRespBco IsNot Nothing AndAlso Cls.lstArchivoRespBco.Exists(AddressOf EsNoConfirmadoParaExportar)
        Dim haySaldosAFavor As Boolean = _rendicionProcesada AndAlso Cls.lstSaldoAFavor IsNot Nothing AndAlso Cls.lstSaldoAFavor.Count > 0

        mnuNoConfirmados.Enabled = hayNoConfirmados
        mnuNoConfirmados.ToolTipText = If(hayNoConfirmados, "", "No hay clientes no confirmados para exportar.")

        mnuSaldosAFavor.Enabled = haySaldosAFavor
        mnuSaldosAFavor.ToolTipText = If(haySaldosAFavor, "",
                                         (If(_rendicionProcesada, "No hay saldos a favor para exportar.",
                                             "Los saldos a favor se generan al confirmar la rendición."))
                                         )

        ' A disabled button gets no mouse events, so the reason is stored for the form's MouseMove
        ' handler to show.
        If hayNoConfirmados OrElse haySaldosAFavor Then
            btnExportar.Enabled = True
            _motivoExportarDeshabilitado = ""
            toolTipExportar.SetToolTip(btnExportar, "Exportar los resultados a Excel o CSV.")
        Else
            btnExportar.Enabled = False
            _motivoExportarDeshabilitado = "No hay datos para exportar."
            toolTipExportar.SetToolTip(btnExportar, _motivoExportarDeshabilitado)
        End If
    End Sub

    ''' <summary>
    ''' Shows the reason once for 3 seconds while the pointer is over the disabled button, and hides
    ''' it when the pointer leaves; the flag prevents showing it again on every move.
    ''' </summary>
    Private Sub FrmRendiciones_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If btnExportar.Visible AndAlso Not btnExportar.Enabled AndAlso Not String.IsNullOrEmpty(_motivoExportarDeshabilitado) Then
            If btnExportar.Bounds.Contains(e.Location) Then
                If Not _tooltipExportarVisible Then
                    toolTipExportar.Show(_motivoExportarDeshabilitado, Me, btnExportar.Left, btnExportar.Bottom + 2, 3000)
                    _tooltipExportarVisible = True
                End If
                Return
            End If
        End If

        If _tooltipExportarVisible Then
            toolTipExportar.Hide(Me)
            _tooltipExportarVisible = False
        End If
    End Sub

#End Region

#Region "motivos por los que no se debe Exportar Resultados :("

    ''' <summary>
    ''' Form-owned tooltip used both for the enabled hint and for the manual display of the disabled
    ''' reason.
    ''' </summary>
    Private toolTipExportar As New ToolTip

    Private _motivoExportarDeshabilitado As String = ""
    Private _tooltipExportarVisible As Boolean = False

#End Region

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Dim mensaje As DialogResult = MessageBox.Show("¿Esta seguro que desea salir?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If mensaje = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If

    End Sub

    Private Sub FrmRendiciones_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing is refused while the transaction and background task are running.
        If _procesando Then e.Cancel = True
    End Sub

    Private Sub dgvConvenio_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvConvenio.DataBindingComplete
        ' Runs after every rebinding, including the temporary export bindings and the unbinding
        ' during processing.
        If Me.dgvConvenio.RowCount <> 0 Then
            btnConfirmar.Enabled = Not _rendicionProcesada AndAlso Not _procesando
            btnBuscarDuplicado.Enabled = True
            Pintar()
        Else
            btnConfirmar.Enabled = False
            btnBuscarDuplicado.Enabled = False
        End If
    End Sub

    Private Sub btnBuscarDuplicado_Click(sender As Object, e As EventArgs) Handles btnBuscarDuplicado.Click

        ' Records are grouped by vNDoc and Importe, and the first record of each group with more
        ' than one member is kept as the one to report.
        Dim duplicados = (From a In Cls.lstArchivoRespBco
                          Group By a.vNDoc, a.Importe Into Group
                          Where Group.Count > 1
                          Select Group.First).ToList

        Dim msg = "Atencion, existen " & duplicados.Count & " Clientes duplicados " & vbCrLf

        For Each cliente In duplicados

            msg = msg & "Nombre: " & cliente.vAyN & " DNI: " & cliente.vNDoc & " Importe: " & cliente.Importe & vbCrLf

        Next

        If duplicados.Count > 0 AndAlso
            MessageBox.Show(msg & "Desea Quitarlos del proceso",
                            "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            For Each cliente In duplicados

                ' Only one record per group is removed, the one matching the kept record's vNDoc,
                ' Importe and FacturaId; with three lines of the same DNI and amount, two remain.
                Dim rowToRemove As ArchivoRespBco = Cls.lstArchivoRespBco.
                    Find(Function(x) x.vNDoc = cliente.vNDoc And x.Importe = cliente.Importe And x.FacturaId = cliente.FacturaId)

                Cls.lstArchivoRespBco.Remove(rowToRemove)

            Next

            EnlazarGrilla()
            ActualizarTotales()
            ' The same duplicate list shown in the dialog is copied to the clipboard.
            My.Computer.Clipboard.SetText(msg)

            MessageBox.Show("Actualizacion exitosa, en el portapapeles quedo el detalle, haga Ctrl + V en un blog de notas", "Atencion")

        End If

    End Sub

End Class
