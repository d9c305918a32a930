Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' Un remito interno por cantidades: de la sucursal de la sesion a otra, con productos y sus
    ''' cantidades; al guardarlo cierra con OK.
    ''' </summary>
    Public Class FrmRemitoCantidad
        Inherits Form

        Friend WithEvents pnlCabecera As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 64}
        Friend WithEvents cbxSucursalDestino As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260}
        Friend WithEvents btnAgregarProducto As New Button With {.Text = "Agregar producto", .AutoSize = True}
        Friend WithEvents txtObservaciones As New TextBox With {.Width = 520}
        Friend WithEvents dgvLineas As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Friend WithEvents pnlBotones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Friend WithEvents btnGuardar As New Button With {.Text = "Guardar"}
        Friend ReadOnly colProducto As New DataGridViewTextBoxColumn With {.HeaderText = "Producto", .ReadOnly = True}
        Friend ReadOnly colCantidad As New DataGridViewTextBoxColumn With {.HeaderText = "Cantidad", .ValueType = GetType(Decimal), .FillWeight = 30}

        Private ReadOnly sesion As ClsVariablesSesion
        ''' <summary>
        ''' Holds the transaction and the saved remito; its number is read after saving.
        ''' </summary>
        Public Cls As New Global.base.ClsRemito

        Public Sub New(sesion As ClsVariablesSesion, interno As Boolean)
            Me.sesion = sesion
            DialogoMdi.Vigilar(Me)
            Text = If(interno, "Remito interno", "Remito")
            Size = New Size(640, 420)
            StartPosition = FormStartPosition.CenterScreen
            cbxSucursalDestino.DisplayMember = "nombre"
            cbxSucursalDestino.ValueMember = "id"
            ' The session's own branch is left out of the destinations; if no other branch exists
            ' the list is empty and saving is refused.
            cbxSucursalDestino.DataSource = ClsEnumerados.Instancia.lst_Sucursal.FindAll(Function(s) s.id <> sesion.Sucursal.id)
            pnlCabecera.Controls.AddRange({New Label With {.Text = "Destino:", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, cbxSucursalDestino, btnAgregarProducto,
                                           New Label With {.Text = "Observaciones:", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, txtObservaciones})
            dgvLineas.Columns.AddRange({colProducto, colCantidad})
            pnlBotones.Controls.AddRange({btnCancelar, btnGuardar})
            ' The last control added docks first, so the header and buttons keep their height and
            ' the grid fills the middle.
            Controls.Add(dgvLineas)
            Controls.Add(pnlCabecera)
            Controls.Add(pnlBotones)
            ' Guardar has no DialogResult, so the form stays open until a save succeeds.
            CancelButton = btnCancelar
        End Sub

        Private Sub btnAgregarProducto_Click(sender As Object, e As EventArgs) Handles btnAgregarProducto.Click
            Dim dlg As New DlgProducto(sesion)
            If dlg.ShowDialog = DialogResult.OK AndAlso dlg.Tag IsNot Nothing Then
                Dim p = CType(dlg.Tag, producto)
                ' Each pick adds a new row with quantity 1 and the product in the row's Tag, where
                ' saving reads it; picking the same product twice gives two rows.
                dgvLineas.Rows(dgvLineas.Rows.Add(p.DescMarc, 1D)).Tag = p
            End If
        End Sub

        Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
            ' Commits a quantity still being edited before the rows are read.
            dgvLineas.EndEdit()
            ' Rows whose quantity is empty, zero or negative are skipped; e.g. quantities 3, 0 and
            ' empty give one line of 3.
            Dim lineas = dgvLineas.Rows.Cast(Of DataGridViewRow).Where(Function(f) CDec(If(f.Cells(colCantidad.Index).Value, 0D)) > 0).
                Select(Function(f) New remito_linea With {.producto_id = CType(f.Tag, producto).id, .descripcion = CType(f.Tag, producto).DescMarc, .cantidad = CDec(f.Cells(colCantidad.Index).Value)}).ToList
            ' Checked before any transaction opens, so a refused save leaves nothing to undo.
            If cbxSucursalDestino.SelectedValue Is Nothing OrElse lineas.Count = 0 Then
                MessageBox.Show("Indique la sucursal de destino y al menos un producto con cantidad.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' The transaction is committed only if the whole remito persists; any exception rolls
            ' it back and keeps the form open so the user can retry.
            Cls.IniciarTrn()
            Try
                Cls.PersistirRemitoCantidad(CInt(cbxSucursalDestino.SelectedValue), lineas, txtObservaciones.Text)
                Cls.gettrn.Commit()
            Catch ex As Exception
                Cls.gettrn.Rollback()
                MessageBox.Show(Global.base.My.Resources.ERROR_GUARDAR & vbCrLf & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End Try
            ' The number is read from Cls.Remito after the commit.
            MessageBox.Show("Se guardó el remito Nro.: " & Cls.Remito.num_remito, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting OK closes the dialog and tells the caller the remito was saved.
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
