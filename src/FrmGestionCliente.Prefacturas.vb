' Extends the customer management form with the actions for sales invoices, receipts and
' pre-invoices: changing an invoice's seller, number, observations or due month, exporting grids
' to Excel, printing delivery notes and voiding pre-invoices. Most invoice actions first pass
' VerificarFacturaSinCambios on the selected grid row and then work through ClsFacVta, so
' ClsFacVta.Factura is expected to hold the invoice behind dgvFacturas.CurrentRow. Every change is
' written inside a transaction from IniciarTrn, committed on success or rolled back on error. Only
' after a commit is the success message shown and BuscarVentas called to reload the grids, plus
' RefrescarSaldo after voiding a pre-invoice.
Imports MySql.Data.MySqlClient
Imports modEntities
Imports modPermisos
Imports modFunciones
Imports modVentas
Imports modReportes
Imports modEstilos

Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"
#End Region


    ''' <summary>
    ''' Lets an authorized user reassign the seller of the selected invoice, then saves the header
    ''' and refreshes the invoice's related movements in one transaction.
    ''' </summary>
    Private Sub ModificarVendedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificarVendedorToolStripMenuItem.Click
        ' Nothing happens unless the selected invoice passes the unsaved-changes check.
        If VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then
            Dim fa As New FrmAutorizar(ClsVariablesSesion.Instancia, "MODIFICAR_VENDEDOR_FACTURA_VENTA", "")
            ' OrElse short-circuits, so the FrmAutorizar dialog only appears when the logged-in
            ' user lacks the permission; a supervisor's OK there grants it for this action.
            If usuario_autorizado.EstaAutorizado("MODIFICAR_VENDEDOR_FACTURA_VENTA", "Permite modificar vendedor a" &
                                             " una factura venta registrada", 0) OrElse fa.ShowDialog = DialogResult.OK Then
                Dim usr_act As usuario
                ' Candidates are the active users of the branch, sorted by full name.
                Dim lst_usr As List(Of usuario) = ClsEnumerados.Instancia.lst_UsuariosSucursalActivos
                lst_usr = lst_usr.OrderBy(Function(x)
                                              Return x.AyN
                                          End Function).ToList
                ' Keeps only users with at least one role carrying the PERMISOS/VENDEDOR extra,
                ' because Find returns Nothing when no role matches.
                lst_usr = lst_usr.Where(Function(x) x.lst_UsuarioRol.Find(Function(r)
                                                                              Return r.Rol.hasAdicional("PERMISOS", "VENDEDOR")
                                                                          End Function) IsNot Nothing).ToList
                ' The invoice's current seller is looked up among all active users, not just the
                ' filtered sellers.
                usr_act = ClsEnumerados.Instancia.lst_UsuariosSucursalActivos.Find(Function(x) x.id = ClsFacVta.Factura.usuario_id)
                ' If the current seller no longer has the seller role, they are appended at the
                ' end of the list so the dialog can still show and preselect them. A seller who is
                ' not an active user is skipped.
                If usr_act IsNot Nothing AndAlso Not lst_usr.Exists(Function(u) usr_act.Equals(u)) Then
                    lst_usr.Add(usr_act)
                End If
                ' The picker binds the list with id as value and AyN as text and starts on the
                ' invoice's current usuario_id; on OK the chosen user comes back in f.Tag.
                Using f As Form = ClsPermisos.loadForm(New FrmIngresar("Indique el vendedor de la factura:", "Vendedor", lst_usr, "id", "AyN", ClsFacVta.Factura.usuario_id), True)
                ClsEstilo.AplicarEstilo(f, ClsVariablesSesion.Instancia)
                If f.ShowDialog = DialogResult.OK Then
                    With ClsFacVta.Factura
                        ' Both the navigation property and the foreign key are set so the
                        ' persisted header and the in-memory object agree.
                        .Usuario = f.Tag
                        .usuario_id = .Usuario.id
                    End With
                    ' okTrn separates the transaction outcome from the UI, so the success message
                    ' and the reload only run after Commit returns.
                    Dim okTrn As Boolean = False
                    ClsFacVta.IniciarTrn()
                    Try
                        ClsFacVta.PersistirEncabFactura()
                        ClsFacVta.ActualizarMovimientosFactura()
                        ClsFacVta.gettrn.Commit()
                        okTrn = True
                    Catch ex As Exception
                        ClsFacVta.gettrn.Rollback()
                        MessageBox.Show("Ha ocurrido un error. " & vbNewLine & ex.Message)
                    End Try
                    If okTrn Then
                        MessageBox.Show("Los datos se han guardado correctamente", "Éxito")
                        BuscarVentas()
                    End If
                End If
                End Using
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exports the receipts grid to Excel with a payment-method column and a grand total, after the
    ''' same permission-or-supervisor check used for seller changes.
    ''' </summary>
    Private Sub btnExportarExcelRecibos_Click(sender As Object, e As EventArgs) Handles btnExportarExcelRecibos.Click
        Dim fa As New FrmAutorizar(ClsVariablesSesion.Instancia, "EXPORTAR_EXCEL_RECIBOS", "")
        Dim total As Double = 0
        If usuario_autorizado.EstaAutorizado("EXPORTAR_EXCEL_RECIBOS", "Permite exportar a Excel " &
                                             " los recibos con su forma de pagos registrados", 0) OrElse fa.ShowDialog = DialogResult.OK Then

            ' The selection count only decides whether the export runs; the loop below copies
            ' every row of dgvRecibos.
            If dgvRecibos.SelectedRows.Count > 0 Then
                ' Se  crea un nuevo datagrid, para exportar a EXCEL
                Dim dgv As New DataGridView
                ' Copies the definitions of columns 0, 1 and 3 and skips column 2, so source
                ' column 3 becomes export column 2.
                For i As Integer = 0 To 3
                    If i <> 2 Then dgv.Columns.Add(dgvRecibos.Columns(i).Clone)
                Next
                Dim FormaPagos As New DataGridViewTextBoxColumn
                FormaPagos.DataPropertyName = "FormaPagos"
                FormaPagos.HeaderText = "Forma de Pagos"
                FormaPagos.Name = "FormaPagos"
                dgv.Columns.Add(FormaPagos)

                For Each lin As DataGridViewRow In dgvRecibos.Rows
                    Dim pos As Integer = dgv.Rows.Add
                    dgv.Rows(pos).Cells(0).Value = lin.Cells(0).Value
                    dgv.Rows(pos).Cells(1).Value = lin.Cells(1).Value
                    dgv.Rows(pos).Cells(2).Value = lin.Cells(3).Value
                    Dim FP As String = ""
                    ' Joins the vFormaPago of every payment on the bound recibo with commas, e.g.
                    ' two payments in cash and card give "cash,card"; a receipt with no payments
                    ' gives an empty string.
                    FP = String.Join(",", CType(lin.DataBoundItem, recibo).lst_Pago.Select(Function(x) x.vFormaPago))
                    dgv.Rows(pos).Cells(3).Value = FP
                    total += Convert.ToDouble(lin.Cells(3).Value.ToString)
                Next
                ' The client's name and DNI become the sheet title and header, and the total is
                ' written as a footer line.
                FuncUtiles.DataGridView2Excel(dgv, "Recibos de " & Cls.Cliente.AyN, Cls.Cliente.AyN & "         DNI: " & Cls.Cliente.cuitOdni, ("     TOTAL GENERAL DE RECIBOS:  " & total.ToString).ToString)
            Else
                MessageBox.Show("No hay recibos cargados")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exports the first nine columns of every invoice row to Excel with a grand total, gated like
    ''' the receipts export.
    ''' </summary>
    Private Sub btnExportarExcelFacturas_Click(sender As Object, e As EventArgs) Handles btnExportarExcelFacturas.Click
        Dim fa As New FrmAutorizar(ClsVariablesSesion.Instancia, "EXPORTAR_EXCEL_FACTURA_VENTA", "")
        Dim total As Double = 0
        If usuario_autorizado.EstaAutorizado("EXPORTAR_EXCEL_FACTURA_VENTA", "Permite exportar a Excel" &
                                             " las facturas de ventas registradas", 0) OrElse fa.ShowDialog = DialogResult.OK Then

            If dgvFacturas.SelectedRows.Count > 0 Then
                ' Se  crea un nuevo datagrid, para exportar a EXCEL
                Dim dgv As New DataGridView
                ' Columns 0 to 8 are cloned in order, so export column j always matches source
                ' column j.
                For i As Integer = 0 To 8
                    dgv.Columns.Add(dgvFacturas.Columns(i).Clone)
                Next

                For Each lin As DataGridViewRow In dgvFacturas.Rows
                    Dim pos As Integer = dgv.Rows.Add
                    For j As Integer = 0 To 8
                        dgv.Rows(pos).Cells(j).Value = lin.Cells(j).Value
                    Next
                    ' The total reads the named totalDataGridView column, whichever index it has.
                    total += Convert.ToDouble(lin.Cells("totalDataGridView").Value.ToString)
                Next
                FuncUtiles.DataGridView2Excel(dgv, "Facturas de " & Cls.Cliente.AyN, (Cls.Cliente.AyN & "             DNI: " & Cls.Cliente.cuitOdni).ToString, ("     TOTAL GENERAL DE FACTURAS:  " & total.ToString).ToString)
            Else
                MessageBox.Show("No hay facturas cargadas")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves the due date of the selected invoice's current-account installments to the last day of
    ''' a month picked from the invoice month and the five months after it.
    ''' </summary>
    Private Sub MostrarLosMesesSiguientesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MostrarLosMesesSiguientesToolStripMenuItem.Click
        If VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then
            If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR CUOTAS CLIENTE", True, "", "Creado dinamicamente, agregar descripcion") Then
                ' Only allowed while total debt still equals the invoice total, i.e. nothing has
                ' been paid yet.
                If ClsFacVta.Factura.v_TotalFactura = ClsFacVta.Factura.v_DeudaTotal Then
                    If dgvFacturaLineas.CurrentRow IsNot Nothing Then
                        ' A separate ClsFacturaVta is built for the selected row, with its own
                        ' transaction; this local Cls hides the form's Cls for the rest of the
                        ' method.
                        Dim Cls As New ClsFacturaVta
                        Cls.Factura = dgvFacturas.CurrentRow.DataBoundItem

                        ' The picker shows six entries, from the invoice month through five months
                        ' later, each formatted as "MONTH YEAR".
                        Dim L As FrmIngresar = New FrmIngresar(" ", "Fecha Vto ", ArmarListaMeses(ClsFacVta.Factura.fecha, ClsFacVta.Factura.fecha.AddMonths(5)), "", "", "")


                        If L.ShowDialog = DialogResult.OK Then
                            Dim primero As Boolean = True
                            Dim year, month As String
                            ' Splits the chosen "MONTH YEAR" text on spaces: the first token is
                            ' the month and the last one the year.
                            For Each item In L.Tag.ToString.Split(" ")
                                If primero Then
                                    month = item : primero = False
                                Else
                                    year = item
                                End If

                            Next

                            ' The parsed date is only used for its year and month, so the day is
                            ' fixed at 1.
                            Dim VenciFactura As Date = Date.Parse("1" & month & year)
                            ' Day 0 of the next month is the last day of the chosen month: month 2
                            ' gives DateSerial(y, 3, 0), the last day of February, and month 12
                            ' gives month 13, which rolls over to December 31 of the same year.
                            Dim fechavencimiento As Date = DateSerial(VenciFactura.Year, VenciFactura.Month + 1, 0)
                            Dim Fac = Cls.Factura

                            Dim okTrn As Boolean = False
                            Cls.IniciarTrn()
                            Try
                                'Guardo el vencimiento en todas las cuentas ctes
                                For Each cc In Cls.Factura.lst_Pago.Where(Function(x) x.Forma_pago.tipo = "CTA CTE")
                                    cc.PagoCtaCte.vencimiento = fechavencimiento
                                    cc.PagoCtaCte.Update(Cls.getConn, Cls.gettrn)
                                Next
                                ' The accounting entry is rebuilt inside the same transaction, so
                                ' installments and entry are committed or rolled back together.
                                Cls.ReAsiento()
                                Cls.gettrn.Commit()
                                okTrn = True
                            Catch ex As Exception
                                Cls.gettrn.Rollback()
                                MessageBox.Show("Ha ocurrido un error. " & vbNewLine & ex.Message)
                            End Try
                            If okTrn Then
                                MessageBox.Show("Los datos se han guardado correctamente", "Éxito")
                                BuscarVentas()
                            End If
                        End If
                    End If
                Else
                    MessageBox.Show("No se puede realizar la operación, la factura ya tiene al menos un pago", "Aclaración")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds one label per month from desde to hasta inclusive, using month names from the current
    ''' thread culture in upper case; if hasta is before desde, the month difference is negative and
    ''' the list is empty.
    ''' </summary>
    Public Shared Function ArmarListaMeses(ByVal desde As Date, ByVal hasta As Date) As List(Of String)
        Dim listita As New List(Of String)
        Dim dtfi As System.Globalization.DateTimeFormatInfo = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat
        ' DateDiff counts month boundaries crossed, so dates five months apart yield 5 and the
        ' loop adds 6 entries.
        Dim cantidaditems As Integer = DateDiff(DateInterval.Month, desde, hasta)
        For i = 0 To cantidaditems
            listita.Add(dtfi.GetMonthName(desde.AddMonths(i).Month.ToString).ToUpper & " " & desde.AddMonths(i).Year.ToString)
        Next
        Return listita
    End Function

    ''' <summary>
    ''' Shared handler for three print buttons; sender.name selects the report variant, and each
    ''' branch opens the report viewer without blocking.
    ''' </summary>
    Private Sub btnImprimirRemitoPF_Click(sender As Object, e As EventArgs) Handles btnImprimirRemitoPF.Click, btnImprimirRemitoSVPF.Click, btnImprimirRemitoPrefacturaModificaciones.Click
        If dgvPrefactura.CurrentRow.DataBoundItem IsNot Nothing Then
            Dim Pf As prefactura
            Pf = dgvPrefactura.CurrentRow.DataBoundItem
            Dim repAux As New FrmConsultaReports
            ' This button prints the pre-invoice voucher with CargarDatos' second argument True
            ' and returns early.
            If sender.name = btnImprimirRemitoSVPF.Name Then

                Dim dp As New rptComprobanteVenta(ClsVariablesSesion.Instancia)
                dp.CargarDatos(Nothing, True, Pf)
                repAux.ReportViewer1.Report = dp
                repAux.ReportViewer1.RefreshReport()
                repAux.Show()
                Return
            End If
            ' The modifications button works with the delivery-note data stored as extras on the
            ' pre-invoice.
            If sender.name = btnImprimirRemitoPrefacturaModificaciones.Name Then
                Dim descripcion_linea_remito As String = Nothing
                Dim cantidad_linea_remito As Integer = 0
                Dim transporte_remito As String = Nothing
                Dim valor_declarado_remito As Decimal
                ' With no stored declared value, cargarDatosRemito is called with empty values and
                ' False, the same path as answering Yes below.
                If String.IsNullOrWhiteSpace(Pf.getAdicional("valor_declarado_remito")) Then
                    cargarDatosRemito(repAux, Nothing, cantidad_linea_remito, valor_declarado_remito, transporte_remito, descripcion_linea_remito, False, Pf)
                    Exit Sub
                Else
                    ' The default button is No, so pressing Enter reuses the data of the last
                    ' printed note.
                    Dim dr As DialogResult = MessageBox.Show("¿Desea modificar los datos del último remito impreso?",
                                                             "Atención!", MessageBoxButtons.YesNo, Nothing, MessageBoxDefaultButton.Button2)
                    If dr = DialogResult.Yes Then
                        cargarDatosRemito(repAux, Nothing, cantidad_linea_remito, valor_declarado_remito, transporte_remito, descripcion_linea_remito, False, Pf)
                        Exit Sub
                    Else
                        descripcion_linea_remito = Pf.getAdicional("descripcion_linea_remito")
                        ' A missing stored quantity becomes 0; anything else is converted with
                        ' CInt.
                        cantidad_linea_remito = If(Pf.getAdicional("cantidad_linea_remito") = "", 0, CInt(Pf.getAdicional("cantidad_linea_remito")))
                        transporte_remito = Pf.getAdicional("transporte_remito")
                        ' The declared value falls back to the pre-invoice total when it is empty
                        ' or zero.
                        If Pf.getAdicional("valor_declarado_remito") = "" Then
                            valor_declarado_remito = Pf.v_Total
                        Else
                            If CDbl(Pf.getAdicional("valor_declarado_remito")) = 0 Then
                                valor_declarado_remito = Pf.v_Total
                            Else
                                valor_declarado_remito = Pf.getAdicional("valor_declarado_remito")
                            End If

                        End If
                        ' The stored values are passed with True, unlike the two branches above.
                        cargarDatosRemito(repAux, Nothing, cantidad_linea_remito, valor_declarado_remito, transporte_remito, descripcion_linea_remito, True, Pf)
                        Exit Sub
                    End If

                End If

            End If

            ' Reached only by the plain delivery-note button, since every modifications path exits
            ' earlier; it prints with CargarDatos' second argument False.
            Dim dp2 As New rptComprobanteVenta(ClsVariablesSesion.Instancia)
            dp2.CargarDatos(Nothing, False, Pf)
            repAux.ReportViewer1.Report = dp2
            repAux.ReportViewer1.RefreshReport()
            repAux.Show()
        End If

    End Sub

    ''' <summary>
    ''' Voids the selected pre-invoice after a permission check and a confirmation, then reloads
    ''' sales and the client balance.
    ''' </summary>
    Private Sub BtnAnularPrefactura_Click(sender As Object, e As EventArgs) Handles btnAnularPrefactura.Click

        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "ANULAR PREFACTURA", True, "", "Creado dinamicamente, agregar descripcion") Then
            ' The default button is No, so an accidental Enter does not void anything.
            Dim Mensaje As DialogResult = MessageBox.Show("¿Está seguro de que desea Anular la Prefactura?", "Atención!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
            If Mensaje = DialogResult.No Then Exit Sub

            Dim Cls As New ClsFacturaVta
            Cls.Prefactura = dgvPrefactura.CurrentRow.DataBoundItem
            Dim okTrn As Boolean = False
            Cls.IniciarTrn()
            Try
                ' AnularPrefactura runs inside the transaction opened just above; any exception
                ' rolls it all back and shows the message.
                Cls.AnularPrefactura(False, False)
                Cls.gettrn.Commit()
                okTrn = True
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            If okTrn Then
                MessageBox.Show("La Prefactura se ha Anulado con Éxito.", "Anulación", MessageBoxButtons.OK, MessageBoxIcon.Information)
                BuscarVentas()
                RefrescarSaldo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the sales grids whenever the show-voided-pre-invoices filter is toggled.
    ''' </summary>
    Private Sub ChkPrefacturaAnuladas_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrefacturaAnuladas.CheckedChanged
        BuscarVentas()
    End Sub

    ''' <summary>
    ''' After a successful number change, the grid's selection handler is called again so the detail
    ''' views reload from ClsFacVta.
    ''' </summary>
    Private Sub ModificarNumeroDeFacturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificarNumeroDeFacturaToolStripMenuItem.Click
        If VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then
            If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR NRO FACTURA VENTA", True, "", "Creado dinamicamente, agregar descripcion") Then
                If ClsFacVta.ModificarNroFactura Then
                    dgvFacturas_SelectionChanged(sender, e)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs CorregirPagosFactura on FacturaAux after a Yes/No confirmation; on failure only a fixed
    ''' message is shown, without the exception text.
    ''' </summary>
    Private Sub btnCorregirPagosFactura_Click(sender As Object, e As EventArgs) Handles btnCorregirPagosFactura.Click
        If MessageBox.Show("Corregir seguro seguro ??", "", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Try
                FacturaAux.CorregirPagosFactura()
                MessageBox.Show("OK")
            Catch ex As Exception
                MessageBox.Show("FALLOOOOOOOOOOOOOOOO")
            End Try
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Chooses the tab named by strPestañaActual and, for sales or receipts, moves to objetoAUbicar
    ''' when it is a saved object of exactly the matching type.
    ''' </summary>
    Private Sub SeleccionarPestania()
        Select Case strPestañaActual
            Case "VENTA"
                tabGestion.SelectedTab = tbpVentas
                ' GetType Is compares exact types, so a subclass of factura is not located; id > 0
                ' skips objects that have no stored id yet.
                If objetoAUbicar IsNot Nothing AndAlso objetoAUbicar.GetType Is GetType(factura) AndAlso
                    CType(objetoAUbicar, factura).id > 0 Then UbicarFactura(objetoAUbicar)
            Case "RECIBO", "RECIBOS"
                tabGestion.SelectedTab = tbpRecibos
                If objetoAUbicar IsNot Nothing AndAlso objetoAUbicar.GetType Is GetType(recibo) AndAlso
                    CType(objetoAUbicar, recibo).id > 0 Then UbicarObjetoRecibo(objetoAUbicar)
            Case "CUENTA"
                tabGestion.SelectedTab = tbpCuenta
        End Select
    End Sub

    ''' <summary>
    ''' Opens the agreement-merge dialog modally for the selected invoice, as long as a row is bound
    ''' and it passes the unsaved-changes check.
    ''' </summary>
    Private Sub UnificarConvenioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnificarConvenioToolStripMenuItem.Click
        If dgvFacturas.CurrentRow.DataBoundItem IsNot Nothing AndAlso VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then
            Dim F As factura
            F = dgvFacturas.CurrentRow.DataBoundItem
            Dim Frm As New FrmUnificarConvenios(F)
            Frm.ShowDialog()
        End If
    End Sub

#Region "ORGULLO NACIONAL"

    ''' <summary>
    ''' Two buttons share this handler: only btnFacturaMay shows prices with VAT, while the test
    ''' button opens the same form without them.
    ''' </summary>
    Private Sub btnFacturaMay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFacturaMay.Click, btnFacturaPruebaMay.Click
        Dim mostrarPrecioConIva As Boolean = (sender Is btnFacturaMay)
        Dim frm_fa As Form = ClsPermisos.loadMForm(New FrmFacturaExistencia("FACTURA", True, mostrarPrecioConIva, Cls.Cliente, True, Nothing, "", False))
        ' The form is detached from the MDI parent because WinForms cannot show an MDI child with
        ' ShowDialog.
        frm_fa.MdiParent = Nothing
        ' A confirmed invoice triggers the purchase search handler to reload the lists.
        If frm_fa.ShowDialog() = Windows.Forms.DialogResult.OK Then btnBuscarCompra_Click(Nothing, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' Edits the selected invoice's observation through ClsFacVta after the unsaved-changes and
    ''' permission checks.
    ''' </summary>
    Private Sub btnModificarObservaciones_Click(sender As Object, e As EventArgs) Handles btnModificarObservaciones.Click
        If VerificarFacturaSinCambios(dgvFacturas.CurrentRow.DataBoundItem) Then
            If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR OBSERVACIÓN FACTURA VENTA", True, "", "Creado dinamicamente, agregar descripcion") Then
                If ClsFacVta.ModificarObservacionFactura Then
                    ' On success the entity is reloaded and the grid repainted so the new text
                    ' shows without a full search.
                    ClsFacVta.Factura.Refresh()
                    dgvFacturas.Refresh()
                End If
            End If
        End If
    End Sub
End Class
