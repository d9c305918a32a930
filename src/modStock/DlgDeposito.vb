Imports modEntities

Namespace Global.modStock

    ''' <summary>Elige un deposito; al aceptar lo deja en Tag.</summary>
    Public Class DlgDeposito
        Inherits Form

        ''' <summary>
        ''' AutoGenerateColumns is off, so only the two columns added in the constructor appear,
        ''' bound to the deposito properties by name.
        ''' </summary>
        Friend WithEvents dgvDepositos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False,
                                                                  .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                                                                  .AutoGenerateColumns = False}
        Friend WithEvents pnlBotones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        ''' <summary>
        ''' The buttons' DialogResult values close the modal dialog without click handlers.
        ''' </summary>
        Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK}

        ''' <summary>
        ''' Los depositos (de la sucursal de la sesion, con soloSucursal) menos los excluidos; con
        ''' SoloStock, sin los RESERVADO; conTodos agrega primero un "(TODOS)".
        ''' </summary>
        Public Sub New(sesion As ClsVariablesSesion, soloSucursal As Boolean, lstExcluidos As List(Of deposito), conTodos As Boolean, permiso As ClsEnumerados.PermisoDeposito)
            Text = "Seleccione el depósito"
            Size = New Size(480, 320)
            StartPosition = FormStartPosition.CenterScreen
            dgvDepositos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Depósito", .DataPropertyName = "nombre"})
            dgvDepositos.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Descripción", .DataPropertyName = "descripcion"})
            ' A deposit is kept when soloSucursal is off or it belongs to the session's branch,
            ' and its id is not in lstExcluidos (a Nothing list excludes none). Only under the
            ' SoloStock permission are deposits whose tipo is "RESERVADO" dropped.
            Dim lst = ClsEnumerados.Instancia.lst_Deposito.FindAll(Function(d) (Not soloSucursal OrElse d.sucursal_id = sesion.Sucursal.id) AndAlso
                                                                        Not If(lstExcluidos, New List(Of deposito)).Exists(Function(x) x.id = d.id) AndAlso
                                                                        (permiso <> ClsEnumerados.PermisoDeposito.SoloStock OrElse d.tipo <> "RESERVADO"))
            If conTodos Then lst.Insert(0, New deposito With {.nombre = "(TODOS)"})
            dgvDepositos.DataSource = lst
            pnlBotones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.Add(dgvDepositos)
            Controls.Add(pnlBotones)
            ' Enter and Esc close the dialog with OK or Cancel through these buttons.
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
        End Sub

        Private Sub dgvDepositos_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDepositos.CellDoubleClick
            ' Row index -1 is the header row, so a double-click there is ignored; setting
            ' DialogResult closes the modal form with OK.
            If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
        End Sub

        Private Sub DlgDeposito_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Tag is filled while the grid still exists. With OK and no current row it becomes
            ' Nothing; on Cancel it is left as it was.
            If DialogResult = DialogResult.OK Then Tag = dgvDepositos.CurrentRow?.DataBoundItem
        End Sub

    End Class

End Namespace
