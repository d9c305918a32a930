Imports modFunciones
Imports modEntities
Imports modEstilos

Public Class FrmPagosCtaDigital
    ''' <summary>
    ''' Holds the state shared by the handlers below: the list of payments shown in the grid
    ''' (lstPagosDigitales), the current payment (PagoDigital) and the transaction used when saving.
    ''' </summary>
    Private Cls As New ClsCuentaDigital

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Init()

    End Sub

    Public Sub New(ByVal ClsVarS As ClsVariablesSesion)
        ' This call is required by the designer.
        InitializeComponent()
        ' The shared session instance is replaced before Init runs, so the icon and the styles
        ' applied on load come from the session passed in.
        ClsVariablesSesion.Instancia = ClsVarS
        Init()
    End Sub

    Private Sub Init()
        ' The window icon is built from the icon bytes stored on the session's Sucursal.
        Icon = FuncUtiles.Bytes2Icon(ClsVariablesSesion.Instancia.Sucursal.pic_icon)
    End Sub

    ''' <summary>
    ''' The browser is never placed on the form. It only fetches the account's text response, and
    ''' because navigation is asynchronous the results arrive later in the DocumentCompleted
    ''' handler.
    ''' </summary>
    Private WithEvents WebBrowser1 As New System.Windows.Forms.WebBrowser
    Dim bgsPagosdigitales As New BindingSource

    Private Sub FrmPagosCtaDigital_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        totalizadores()
        With Me.cbxCuentasDigitales
            .DisplayMember = "v_Descripcion"
            .ValueMember = "url"
            ' The combo shows each account's v_Descripcion and uses its url as the value, so
            ' SelectedValue is the address used for the search.
            .DataSource = ClsEnumerados.Instancia.lst_cuenta_digital
        End With
        ' Columns are not generated, so the grid shows only its designer columns, such as the
        ' "Registrado" column read when rows are coloured.
        dgvNuevosPagosDigitales.AutoGenerateColumns = False
        dgvNuevosPagosDigitales.DataSource = bgsPagosdigitales
        ' The grid is bound to the same list the response parser appends to, so each ResetBindings
        ' call shows the new rows.
        bgsPagosdigitales.DataSource = Me.Cls.lstPagosDigitales
    End Sub

    Sub totalizadores()
        lblCantidad.ForeColor = Color.Gold
        lblCantValor.ForeColor = Color.Gold
        lblMontoBruto.ForeColor = Color.Gold
        lblTotal.ForeColor = Color.Gold
        lblPagosValor.ForeColor = Color.Gold
        lblTotalComision.ForeColor = Color.Gold
        lblTotalPagosDigitales.ForeColor = Color.Gold
        lblTotalValor.ForeColor = Color.Gold
    End Sub

    Private Sub btnBuscarPagos_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscarPagos.Click

        limpiarCampos()
        ' BindingSource.Clear empties the underlying lstPagosDigitales, so a new search starts
        ' from an empty list.
        bgsPagosdigitales.Clear()
        bgsPagosdigitales.ResetBindings(False)
        lblCuponesNoCargados.Text = ""

        ' The date suffix is the year, then the month and the day, each passed to
        ' FuncUtiles.CerosAIzq with width 2 and fill "0". It is appended directly to the selected
        ' account's url.
        Dim fecha As String = CStr(Me.dtpFecha.Value.Year)
        fecha &= FuncUtiles.CerosAIzq(Me.dtpFecha.Value.Month, 2, "0", True)
        fecha &= FuncUtiles.CerosAIzq(Me.dtpFecha.Value.Day, 2, "0", True)

        WebBrowser1.Navigate(Me.cbxCuentasDigitales.SelectedValue + fecha + "")

    End Sub

    Private Sub dgvNuevosPagosDigitales_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgvNuevosPagosDigitales.SelectionChanged
        ' Position is -1 when the grid is empty, and then nothing is selected.
        If Me.bgsPagosdigitales.Position > -1 Then

            ' The selected row becomes the current payment, and the save handlers work with that
            ' payment.
            Me.Cls.PagoDigital = Me.bgsPagosdigitales.Item(Me.bgsPagosdigitales.Position)

            'determinar si esta registrado o no para llenar la toolstrip.
            If Me.Cls.PagoDigital.vRegistrado = True Then
                ' Registered payments hide both register options, so only unregistered rows can be
                ' saved from the menu.
                Me.RegistrarPagoToolStripMenuItem.Visible = False
                Me.RegistrarTodosToolStripMenuItem.Visible = False
                Me.dgvNuevosPagosDigitales.CurrentCell.ToolTipText = "REGISTRADO"
            Else

                Me.dgvNuevosPagosDigitales.CurrentCell.ToolTipText = "NO REGISTRADO"
                Me.RegistrarPagoToolStripMenuItem.Visible = True
                Me.RegistrarTodosToolStripMenuItem.Visible = True
            End If

        End If
    End Sub

    Sub cambiarColorFila()
        For Each c As DataGridViewRow In Me.dgvNuevosPagosDigitales.Rows
            ' Registered rows are dark green, including when selected. Any other row is dark red
            ' and keeps the default selection colour.
            If c.Cells("Registrado").Value = True Then
                c.DefaultCellStyle.BackColor = Color.DarkGreen
                c.DefaultCellStyle.SelectionBackColor = Color.DarkGreen

            Else
                c.DefaultCellStyle.BackColor = Color.DarkRed
            End If
        Next
    End Sub

    Private Sub WebBrowser2_DocumentCompleted_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        ' The response is read as lines split on LF, with fields separated by ";". Every line
        ' except the last is a payment, and the last line holds the totals.
        Dim pagos = WebBrowser1.DocumentText.ToString.Split(vbLf)

        ' A response with no LF gives a single element and is reported as having no new payments.
        ' The row colours are still refreshed afterwards.
        If pagos.Length > 1 Then

            For Each linea As String In pagos

                Dim datos = linea.Split(";").ToList


                ' Array.IndexOf returns the first matching index. Only the line at the last index
                ' is read as totals.
                If Array.IndexOf(pagos, linea) <> pagos.Count - 1 Then


                    'verificar si el nro cupon no ha sido cargado anteriormente.
                    Me.Cls.PagoDigital = Nothing

                    Me.Cls.PagoDigital.fillPagoDigitalByNroCupon(datos.Item(3), DirectCast(Me.cbxCuentasDigitales.SelectedItem, cuenta_digital).numero_cuenta, ClsVariablesSesion.Instancia.getConn) 'Llena el pago digital

                    ' A coupon number left by the lookup means the coupon exists for this account
                    ' number. Coupons not found are listed in lblCuponesNoCargados instead of the
                    ' grid.
                    If Me.Cls.PagoDigital.nro_cupon <> Nothing Then
                        'esta match pido actualizar los datos de checksum y etc
                        If Me.Cls.PagoDigital.cheksum <> "" Then
                            Me.Cls.PagoDigital.vRegistrado = True
                        Else
                            Me.Cls.PagoDigital.vRegistrado = False
                        End If
                        Me.Cls.PagoDigital.cheksum = datos.Item(5)

                        'agrega a la lista el pago encontrado.
                        Dim dFecha As New Date(CInt(datos.Item(0).Substring(0, 4)), CInt(datos.Item(0).Substring(4, 2)), (CInt(datos.Item(0).Substring(6, 2))))
                        Me.Cls.PagoDigital.fecha_pago = dFecha.Date
                        ' The dot is replaced with a comma so amounts parse under a culture that
                        ' uses a comma as the decimal separator. For example, "12.50" becomes
                        ' "12,50".
                        Me.Cls.PagoDigital.importe_bruto = CDec(datos.Item(1).Replace(".", ","))
                        Me.Cls.PagoDigital.importe_comision = CDec(datos.Item(2).Replace(".", ","))


                        Me.Cls.lstPagosDigitales.Add(Me.Cls.PagoDigital)
                        Me.Cls.PagoDigital = Nothing

                        'actualizo la DGV con el nuevo pago digital.

                        Me.bgsPagosdigitales.DataSource = Me.Cls.lstPagosDigitales
                        Me.bgsPagosdigitales.ResetBindings(False)
                    Else
                        'agregar el numero de cupon e informar
                        Me.lblCuponesNoCargados.Text += datos.Item(3) & " (Monto: $" & datos.Item(1) & " - Comisión: $" & datos.Item(2) & "), "

                    End If


                Else

                    ' In the totals line, field 0 is the count, field 1 the total paid and field 2
                    ' the total commission.
                    Me.lblCantValor.Text = datos.Item(0)
                    Me.lblPagosValor.Text = datos.Item(1)
                    Me.lblTotalComision.Text = datos.Item(2)
                    ' The net total is the paid total minus the commission. For example, "100.00"
                    ' and "5.50" give 94.5.
                    Me.lblTotalValor.Text = CDbl(datos.Item(1).Replace(".", ",")) - CDbl(datos.Item(2).Replace(".", ","))

                End If
            Next

        Else
            MsgBox("No se encontraron nuevos pagos.")
        End If

        ' Colours are applied again after loading, because new rows arrive with default styles.
        Me.cambiarColorFila()

    End Sub

    ''' <summary>
    ''' Every total resets to "0" and the list of unloaded coupons is emptied before each search.
    ''' </summary>
    Private Sub limpiarCampos()
        Me.lblCantValor.Text = "0"
        Me.lblPagosValor.Text = "0"
        Me.lblTotalComision.Text = "0"
        Me.lblTotalValor.Text = "0"
        Me.lblCuponesNoCargados.Text = ""

    End Sub


#Region "EVENTOS DE LA GRILLA PAGOS DIGITALES"

    'refrescar la grilla de pagos
    Private Sub refrescarGrilla()
        ' A refresh repeats the whole search, so registered flags and colours are recomputed from
        ' the database after a save.
        Me.btnBuscarPagos_Click(Nothing, Nothing)
    End Sub

    Private Sub RegistrarTodosToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RegistrarTodosToolStripMenuItem.Click

        ' The two register handlers run the same code. IniciarTrn opens the transaction before the
        ' Try block, any exception rolls it back, and resultado becomes True only after Commit
        ' succeeds.
        If Me.bgsPagosdigitales.Position > -1 Then

            With Me.Cls

                Dim resultado As Boolean = False
                .IniciarTrn()
                Try
                    .PresistirPagoDigital()
                    .gettrn.Commit()
                    resultado = True
                Catch ex As Exception
                    .gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                If resultado Then
                    ' If the form was opened with ShowDialog, setting DialogResult also closes it.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    MessageBox.Show("Los pagos digitales se han guardado con éxito", "Confirmación", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The refresh runs only after a commit.
                    Me.refrescarGrilla()
                End If


            End With

        End If

    End Sub

    Private Sub RegistrarPagoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RegistrarPagoToolStripMenuItem.Click
        ' Nothing is saved when the grid has no selected row.
        If Me.bgsPagosdigitales.Position > -1 Then

            With Me.Cls

                Dim resultado As Boolean = False
                .IniciarTrn()
                Try
                    .PresistirPagoDigital()
                    .gettrn.Commit()
                    resultado = True
                Catch ex As Exception
                    .gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                If resultado Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    MessageBox.Show("El pago digital se ha guardado con éxito", "Confirmación", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.refrescarGrilla()
                End If

            End With

        End If
    End Sub

#End Region

    Private Sub btnSalir_Click(sender As System.Object, e As System.EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rows are recoloured on every paint, so the colours survive sorting and rebinding.
    ''' </summary>
    Private Sub dgvNuevosPagosDigitales_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles dgvNuevosPagosDigitales.Paint
        Me.cambiarColorFila()
    End Sub

End Class
