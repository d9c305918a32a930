Imports modEntities

''' <summary>
''' Changes a client's instalments: their due date and what is owed of them. The instalments of
''' its conciliated sales, or of its test sales, as asked (those with a balance, with
''' soloAdeudadas). Accepted, in one transaction: the new due dates go on every line of the
''' instalment, and a process MODIFICACION CUOTAS posts what each balance grows or shrinks, on the
''' instalment's account against the sales account (parameter CUENTA VENTAS); and a log.
''' </summary>
Public Class DlgCuotasCliModificar
    Inherits Form

    ''' <summary>
    ''' AutoGenerateColumns is off, so only the four columns added in the constructor appear, each
    ''' bound through DataPropertyName to the FilaCuota property of the same name.
    ''' </summary>
    Friend WithEvents dgvCuotas As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False,
                                                         .AutoGenerateColumns = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Dock = DockStyle.Right}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    ''' <summary>An instalment as shown: as it is (Objeto) and as it is left.</summary>
    Public Class FilaCuota
        Public Property Comprobante As String
        Public Property Cuota As String
        ''' <summary>
        ''' Vencimiento and Saldo are edited in the grid, while Objeto keeps the values as loaded.
        ''' Aceptar treats a row as changed by comparing the two.
        ''' </summary>
        Public Property Vencimiento As Date
        Public Property Saldo As Decimal
        ''' <summary>
        ''' Objeto also supplies the keys for the update and the fields copied onto the new journal
        ''' lines.
        ''' </summary>
        Public Property Objeto As libro_diario
    End Class

    Private ReadOnly sesion As ClsVariablesSesion
    Private ReadOnly cliente As cliente
    ''' <summary>
    ''' filas is both the grid's data source and the list Aceptar scans, so edits in the grid land
    ''' directly on these objects.
    ''' </summary>
    Private ReadOnly filas As New List(Of FilaCuota)

    Public Sub New(sesion As ClsVariablesSesion, cli As cliente, conciliadas As Boolean, soloAdeudadas As Boolean)
        Me.sesion = sesion
        Me.cliente = cli
        Text = "Modificar cuotas de " & cli.AyN & If(conciliadas, "", " (prueba)")
        Size = New Size(640, 400)
        StartPosition = FormStartPosition.CenterParent
        ' Each tuple is (column name, read-only). Comprobante and Cuota are read-only, and
        ' Vencimiento and Saldo can be edited.
        For Each c In {("Comprobante", True), ("Cuota", True), ("Vencimiento", False), ("Saldo", False)}
            dgvCuotas.Columns.Add(New DataGridViewTextBoxColumn With {.Name = c.Item1, .HeaderText = c.Item1, .DataPropertyName = c.Item1, .ReadOnly = c.Item2})
        Next
        Dim botones As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
        botones.Controls.AddRange({btnAceptar, btnCancelar})
        Controls.AddRange({dgvCuotas, botones})
        CancelButton = btnCancelar
        ' The conciliated or test filter is applied in memory after loading, and only lines whose
        ' conciliado equals the flag are kept.
        For Each l In libro_diario.FillListByCuotasCliente(sesion.getConn, cli.id, Nothing, soloAdeudadas, "", Nothing).Where(Function(x) x.conciliado = conciliadas)
            filas.Add(New FilaCuota With {.Comprobante = l.comprobante, .Cuota = l.cuota_cuotas, .Vencimiento = l.vencimiento, .Saldo = l.saldo, .Objeto = l})
        Next
        dgvCuotas.DataSource = New BindingSource With {.DataSource = filas}
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' EndEdit commits a cell still in edit mode, so its value reaches the FilaCuota before the
        ' comparison. Without it the last edit would be missed.
        dgvCuotas.EndEdit()
        ' Dates are compared by their Date part only. A row counts as changed when its date or its
        ' balance differs.
        Dim cambiadas = filas.Where(Function(f) f.Vencimiento.Date <> f.Objeto.vencimiento.Date OrElse f.Saldo <> f.Objeto.saldo).ToList
        If cambiadas.Count = 0 Then
            ' With nothing changed, the dialog closes as cancelled, and no process, journal lines
            ' or log are written.
            DialogResult = DialogResult.Cancel
            Return
        End If
        Dim conn = sesion.getConn
        ' This runs before the Try, so a value CInt cannot convert throws before any transaction
        ' is begun.
        Dim ventas = CInt(parametro.GetValor("CUENTA VENTAS", "41110001", "Cuenta de las ventas", ClsEnumerados.Acceso.RESTRINGIDO, "CONTABLE"))
        sesion.IniciarTrn()
        Dim trn = sesion.getTrn
        Try
            Dim p As New proceso("MODIFICACION CUOTAS", cliente.AyN, ClsMain.FechaHoy, "Modificación de cuotas de " & cliente.AyN)
            p.Insert(conn, trn)
            Dim lineas As New List(Of libro_diario)
            For Each f In cambiadas
                Dim c = f.Objeto
                ' The update matches on entity, account, voucher and instalment number, so every
                ' line of that instalment gets the new date. It runs even when only the balance
                ' changed.
                ClsDatos.Ejecutar("UPDATE libro_diario SET vencimiento = @p0 WHERE entidad_id = @p1 AND cuenta_id = @p2 AND comprobante = @p3 AND cuota = @p4",
                                  conn, trn, f.Vencimiento.Date, c.entidad_id, c.cuenta_id, c.comprobante, c.cuota)
                ' Worked example: a balance of 1000 edited to 1200 gives dif 200, so the
                ' instalment line gets debe 200 and the sales line haber 200. Edited to 700, it
                ' gives dif -300, so the instalment line gets haber 300 and the sales line debe
                ' 300.
                Dim dif = f.Saldo - c.saldo
                If dif <> 0 Then
                    Dim cuota As New libro_diario With {.proceso_id = p.id, .entidad_id = c.entidad_id, .cuenta_id = c.cuenta_id, .comprobante = c.comprobante, .cuota = c.cuota, .cuotas = c.cuotas,
                                                        .vencimiento = f.Vencimiento.Date, .moneda_id = If(c.moneda_id = 0, 1, c.moneda_id), .sucursal_id = sesion.Sucursal.id, .conciliado = c.conciliado,
                                                        .factura_id = c.factura_id, .forma_pago_id = c.forma_pago_id, .debe = Math.Max(dif, 0), .haber = Math.Max(-dif, 0)}
                    ' The contra line swaps the instalment line's amounts, so each pair balances.
                    ' It has no instalment number and falls due today.
                    Dim contra As New libro_diario With {.proceso_id = p.id, .entidad_id = c.entidad_id, .cuenta_id = ventas, .comprobante = c.comprobante, .vencimiento = ClsMain.FechaHoy,
                                                         .moneda_id = cuota.moneda_id, .sucursal_id = sesion.Sucursal.id, .conciliado = c.conciliado, .debe = cuota.haber, .haber = cuota.debe}
                    lineas.AddRange({cuota, contra})
                End If
            Next
            libro_diario.AsientoContable(lineas, conn, trn)
            ' Each entry logs the new values and the original ones, with dates in short form and
            ' balances to two decimals.
            Dim lg As New log("MODIFICACION CUOTAS", "cliente", cliente.id, "Cuotas modificadas: " & String.Join("; ", cambiadas.Select(Function(f) String.Format("{0} cuota {1}: vence {2:d}, saldo {3:N2} (antes {4:d}, {5:N2})",
                                                                                                                                              f.Comprobante, f.Cuota, f.Vencimiento, f.Saldo, f.Objeto.vencimiento, f.Objeto.saldo))))
            lg.Insert(conn, trn)
            trn.Commit()
        Catch ex As Exception
            ' Any failure undoes the date updates, the process, the journal lines and the log
            ' together. The dialog stays open, so the user can retry or cancel.
            trn.Rollback()
            MessageBox.Show("No se pudieron modificar las cuotas." & vbNewLine & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        ' OK is set only after the commit succeeds.
        DialogResult = DialogResult.OK
    End Sub

End Class
