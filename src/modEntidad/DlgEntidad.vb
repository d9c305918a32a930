Imports modEntities

Namespace Global.modEntidad

    ''' <summary>
    ''' Picks a person or company: from the list given, or searched by name, document or CUIL;
    ''' the one chosen comes back in Tag.
    ''' </summary>
    Public Class DlgEntidad
        Inherits Form

        ''' <summary>
        ''' The search text, passed untrimmed to entidad.FillListByBusqueda together with False.
        ''' </summary>
        Public ReadOnly txtBuscar As New TextBox With {.Dock = DockStyle.Fill}
        Public ReadOnly btnBuscar As New Button With {.Text = "Buscar", .Dock = DockStyle.Right}
        Public ReadOnly chkSoloClientes As New CheckBox With {.Text = "Solo clientes", .Dock = DockStyle.Right, .Width = 100}
        ''' <summary>
        ''' AutoGenerateColumns is off, so the grid shows only the four columns added in the
        ''' constructor. Each DataPropertyName there must match a property of entidad.
        ''' </summary>
        Public ReadOnly dgvEntidades As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = False,
                                                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
        Public ReadOnly btnAceptar As New Button With {.Text = "Aceptar", .Dock = DockStyle.Right}
        Public ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        ''' <summary>To search among every entity.</summary>
        Public Sub New(sesion As ClsVariablesSesion)
            ' Starts with an empty list and search turned on, so the grid stays empty until Buscar
            ' runs. The sesion argument is not used.
            Me.New(New List(Of entidad), True)
        End Sub

        ''' <summary>To pick one of those given; with conBusqueda, others can be searched too.</summary>
        Public Sub New(lista As List(Of entidad), conBusqueda As Boolean)
            Name = "DlgEntidad"
            Text = "Buscar persona"
            Size = New Size(720, 460)
            StartPosition = FormStartPosition.CenterParent
            ' Each tuple is the header, the entidad property bound, and the width in pixels.
            For Each c In {("Apellido y nombre", "AyN", 260), ("Documento", "nro_documento", 100), ("CUIT/CUIL", "cuil", 110), ("Domicilio", "domicilio", 200)}
                dgvEntidades.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = c.Item1, .DataPropertyName = c.Item2, .Width = c.Item3})
            Next
            ' Without search the whole top panel is hidden, so only the given list can be picked
            ' from.
            Dim arriba As New Panel With {.Dock = DockStyle.Top, .Height = 26, .Visible = conBusqueda}
            arriba.Controls.Add(txtBuscar)
            arriba.Controls.Add(chkSoloClientes)
            arriba.Controls.Add(btnBuscar)
            Dim pie As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            pie.Controls.Add(btnAceptar)
            pie.Controls.Add(btnCancelar)
            ' Controls added later dock first, so the grid is added before both panels and fills
            ' whatever space they leave.
            Controls.Add(dgvEntidades)
            Controls.Add(pie)
            Controls.Add(arriba)
            ' With search on, Enter in the text box runs Buscar instead of accepting. Enter inside
            ' the grid is handled by its KeyDown handler below.
            AcceptButton = If(conBusqueda, btnBuscar, btnAceptar)
            CancelButton = btnCancelar
            dgvEntidades.DataSource = lista
            AddHandler btnBuscar.Click, AddressOf Buscar
            AddHandler btnAceptar.Click, AddressOf Aceptar
            ' A double-click on a cell accepts that row, the same way Aceptar does.
            AddHandler dgvEntidades.CellDoubleClick, AddressOf Aceptar
            ' Accepting without a click takes the row the cursor is on.
            AddHandler FormClosing, Sub()
                                        ' This runs only for an OK close that left Tag unset. If
                                        ' there is no current row, Tag stays Nothing even though
                                        ' the result is OK.
                                        If DialogResult = DialogResult.OK AndAlso Tag Is Nothing AndAlso dgvEntidades.CurrentRow IsNot Nothing Then Tag = dgvEntidades.CurrentRow.DataBoundItem
                                    End Sub
            AddHandler dgvEntidades.KeyDown, Sub(s, e)
                                                 ' Enter in the grid accepts the current row, like a
                                                 ' double-click.
                                                 If e.KeyCode = Keys.Enter Then
                                                     e.Handled = True
                                                     Aceptar(s, e)
                                                 End If
                                             End Sub
        End Sub

        Private Sub Buscar(sender As Object, e As EventArgs)
            Dim lst = entidad.FillListByBusqueda(txtBuscar.Text, False)
            If chkSoloClientes.Checked Then
                ' Asks for cliente records of the found ids and keeps only their ids. For example,
                ' if ids 4, 7 and 9 are found and only 7 has a cliente, the next line leaves just
                ' entity 7. This uses the session singleton's connection, not a constructor
                ' argument.
                Dim clientes = cliente.FillListByClienteIds(lst.Select(Function(x) x.id).ToList, ClsVariablesSesion.Instancia.getConn).Select(Function(c) c.id).ToList
                lst = lst.FindAll(Function(x) clientes.Contains(x.id))
            End If
            ' Replaces whatever list the constructor bound, including the caller's list.
            dgvEntidades.DataSource = lst
            ' With no results the grid is left empty and focus stays put. Otherwise focus moves to
            ' the grid so Enter accepts a row at once.
            If lst.Count = 0 Then
                MessageBox.Show("No se encontraron resultados para la busqueda", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                dgvEntidades.Focus()
            End If
        End Sub

        Private Sub Aceptar(sender As Object, e As EventArgs)
            ' With no row, Tag is not set and the dialog stays open.
            If dgvEntidades.CurrentRow Is Nothing Then Exit Sub
            Tag = dgvEntidades.CurrentRow.DataBoundItem
            ' Setting DialogResult closes the modal dialog. FormClosing then finds Tag already set
            ' and keeps it.
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
