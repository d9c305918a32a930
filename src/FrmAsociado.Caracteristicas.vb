' Handles the associate form's events for its characteristic, intolerance and motivation lists,
' its category and hobby trees, photo zoom, category unlocking and Enter-key navigation, all
' working on objects held by Cls. Most removals follow one pattern: a row with no stored link is
' taken out of its list, and any other row is marked with EstadoFila "D" and kept. The grid is
' then rebound to a filtered copy that leaves out "D" rows. The selection handlers keep Cls's
' current item in step with its grid, and the intolerance and motivation removals act on that
' item, so a row must be selected before removing.
Imports modEntidad
Imports modEntities
Imports modPermisos


Partial Public Class FrmAsociado
    Inherits System.Windows.Forms.Form


#Region "Caracteristicas"
    Private Sub btnBuscarDiagMed_Click(sender As Object, e As EventArgs) Handles btnBuscarDiagMed.Click
        ' On OK, f.Tag is iterated as the chosen characteristic objects.
        Dim f As Form = New FrmCaracteristica(ClsVariablesSesion.Instancia, True, "DIAGNOSTICO", True)
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each c As caracteristica In f.Tag
                Dim ec As entidad_caracteristica = Cls.Cliente.Entidad.lstEntidadCaracteristica.Find(Function(x) x.caracteristica_id = c.id)
                If ec IsNot Nothing Then
                    ' Clearing EstadoFila undoes an earlier "D" mark, so re-picking a removed
                    ' characteristic restores its row instead of adding a second one with the same
                    ' caracteristica_id.
                    ec.EstadoFila = Nothing
                Else
                    ec = New entidad_caracteristica
                    ec.Entidad = Cls.Cliente.Entidad
                    ec.caracteristica_id = c.id
                    Cls.Cliente.Entidad.lstEntidadCaracteristica.Add(ec)
                End If
            Next
            ' The grid gets a new list from FindAll, so "D" rows vanish from view but stay in
            ' lstEntidadCaracteristica. A Nothing EstadoFila compares as an empty string in VB, so
            ' new and revived rows are shown.
            dgvEntidadCaracteristicas.DataSource = Cls.Cliente.Entidad.lstEntidadCaracteristica.FindAll(Function(x) x.EstadoFila <> "D").ToList
        End If
    End Sub
    Private Sub dgvEntidadCaracteristicas_SelectionChanged(sender As Object, e As EventArgs) Handles dgvEntidadCaracteristicas.SelectionChanged
        If dgvEntidadCaracteristicas.CurrentRow IsNot Nothing Then
            Cls.EntidadCaracteristica = CType(dgvEntidadCaracteristicas.CurrentRow.DataBoundItem, entidad_caracteristica)
        Else
            Cls.EntidadCaracteristica = Nothing
        End If
    End Sub
    Private Sub btnQuitarCaracteristica_Click(sender As Object, e As EventArgs) Handles btnQuitarCaracteristica.Click
        ' SelectedRows belong to the bound copy, so removing items from lstEntidadCaracteristica
        ' does not disturb this loop. Cls.EntidadCaracteristica is left holding the last row
        ' processed.
        For Each dgvr As DataGridViewRow In dgvEntidadCaracteristicas.SelectedRows
            Cls.EntidadCaracteristica = CType(dgvr.DataBoundItem, entidad_caracteristica)
            ' A zero entidad_id is treated as a row with no stored link, so it is dropped. Any
            ' other row is only marked "D" and is kept.
            If Cls.EntidadCaracteristica.entidad_id = 0 Then
                Cls.Cliente.Entidad.lstEntidadCaracteristica.Remove(Cls.EntidadCaracteristica)
            Else
                Cls.EntidadCaracteristica.EstadoFila = "D"
            End If
        Next
        dgvEntidadCaracteristicas.DataSource = Cls.Cliente.Entidad.lstEntidadCaracteristica.FindAll(Function(x) x.EstadoFila <> "D").ToList
    End Sub

#End Region
#Region "Intolerancias"
    Private Sub dgvProductos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvProductos.SelectionChanged
        If dgvProductos.RowCount > 0 Then
            ' This reads the binding source's current item rather than the grid row. The RowCount
            ' check covers an empty list, where Position would be -1.
            Cls.ClienteIntolerancias = bgsIntoleranciaProductos.Item(bgsIntoleranciaProductos.Position)
        Else
            Cls.ClienteIntolerancias = Nothing
        End If
    End Sub
    Private Sub EliminarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminarToolStripMenuItem.Click
        If bgsIntoleranciaProductos.Position > -1 Then
            ' Cls.ClienteIntolerancias comes from dgvProductos_SelectionChanged. An intolerance
            ' marked "N" is removed from the list, and any other one is marked "D".
            If Cls.ClienteIntolerancias.EstadoFila = "N" Then
                Cls.lstClienteIntolerancias.Remove(Cls.ClienteIntolerancias)
            Else
                Cls.ClienteIntolerancias.EstadoFila = "D"
            End If
            ' And does not short-circuit, so every entry needs a non-null Producto. Entries whose
            ' Producto.id equals the default value of its type are also hidden.
            ' ResetBindings(False) refreshes the grid without rereading the schema.
            bgsIntoleranciaProductos.DataSource = Cls.lstClienteIntolerancias.FindAll(Function(x) x.EstadoFila <> "D" And x.Producto.id <> Nothing)
            bgsIntoleranciaProductos.ResetBindings(False)
        End If
    End Sub

#End Region

#Region "Motivacion"
    ''' <summary>
    ''' With no current row the menu does not open, so its actions cannot run without a selected
    ''' motivation.
    ''' </summary>
    Private Sub cmsMotivaciones_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMotivaciones.Opening
        If dgvMotivaciones.CurrentRow Is Nothing Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnFuenBuscar_Click(sender As Object, e As EventArgs) Handles btnFuenBuscar.Click
        Dim f As Form = ClsPermisos.loadForm(New DlgFuente, True)
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each motivo As fuente In CType(f.Tag, List(Of fuente))
                Cls.Motivacion = Nothing
                With Cls.Motivacion
                    .entidad_id = Cls.Cliente.entidad_id
                    .Fuente = motivo
                    ' Both the Fuente object and its key are set, so the new motivation carries
                    ' the chosen source in both forms.
                    .fuente_id = .Fuente.id
                    .fecha_alta = ClsMain.FechaHoy
                End With
                Cls.Cliente.lst_Motivacion.Add(Cls.Motivacion)
            Next
            dgvMotivaciones.DataSource = Cls.Cliente.lst_Motivacion.FindAll(Function(x) x.EstadoFila <> "D").ToList
        End If
    End Sub

    Private Sub btnQuitarMotivacion_Click(sender As Object, e As EventArgs) Handles btnQuitarMotivacion.Click
        ' This acts on the motivation chosen in dgvMotivaciones_SelectionChanged. Unlike the other
        ' lists, it is always marked "D" and never removed.
        Cls.Motivacion.EstadoFila = "D"
        dgvMotivaciones.DataSource = Cls.Cliente.lst_Motivacion.FindAll(Function(x) x.EstadoFila <> "D").ToList
    End Sub

    Private Sub dgvMotivaciones_SelectionChanged(sender As Object, e As EventArgs) Handles dgvMotivaciones.SelectionChanged
        If dgvMotivaciones.CurrentRow IsNot Nothing Then
            Cls.Motivacion = dgvMotivaciones.CurrentRow.DataBoundItem
        Else
            Cls.Motivacion = Nothing
        End If
    End Sub


#End Region

    Public Sub InicializarArbol()
        ' The tree is cleared first so that rebuilding it does not duplicate nodes.
        trvCategoriaCliente.Nodes.Clear()
        Cls.ArmarArbolClienteCategorias(Me.trvCategoriaCliente)
    End Sub

    Private Sub trvCategoriaCliente_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles trvCategoriaCliente.AfterCheck

        Cls.ControlarCheckCategoria(e.Node)

        If e.Node.Checked Then
            e.Node.Expand()
        End If

        For Each n As TreeNode In e.Node.Nodes
            ' Setting a child's Checked raises AfterCheck again for that child. The check
            ' therefore cascades down the whole subtree, with ControlarCheckCategoria and Expand
            ' running on every node.
            n.Checked = e.Node.Checked
        Next
    End Sub

    Private Sub HobbieTreeView_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles HobbieTreeView.AfterCheck
        Cls.ControlarCheckHobbie(e.Node)
    End Sub

    Private Sub btnVerZoom_Click(sender As Object, e As EventArgs) Handles btnVerZoom.Click
        ' nroFoto is a 1-based position among the photos not marked "D". For example, with three
        ' photos and one marked "D", nroFoto 2 opens element 1 of the remaining two. Values
        ' outside 1 to that count do nothing.
        If nroFoto > 0 And CType(Cls.Cliente, entidad).lstFoto.FindAll(Function(x) x.EstadoFila <> "D").Count > 0 And nroFoto <= CType(Cls.Cliente, entidad).lstFoto.FindAll(Function(x) x.EstadoFila <> "D").Count Then
            Dim f As New FrmVerFoto(CType(Cls.Cliente, entidad).lstFoto.FindAll(Function(x) x.EstadoFila <> "D")(nroFoto - 1), ClsVariablesSesion.Instancia)
            f.ShowDialog()
        End If
    End Sub
    Private Sub FrmAsociado_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Chr(13) is Enter. The keypress is consumed and replaced with Tab, so Enter moves focus
        ' to the next control.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub FrmAsociado_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Mono validates every child control on Close; a failing Validating must not keep the screen open.
        e.Cancel = False
    End Sub


    ''' <summary>
    ''' This method has no Handles clause, so it runs only for controls attached to it with
    ''' AddHandler.
    ''' </summary>
    Private Sub NavegarConEnter(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub DGVlst_Telefono_KeyDown(sender As Object, e As KeyEventArgs) Handles DGVlst_Telefono.KeyDown
        ' Enter in the phone grid jumps to txtCuil. SuppressKeyPress stops the grid from also
        ' moving to the next row.
        If e.KeyCode = Keys.Return Then
            Me.txtCuil.Focus()
            Me.txtCuil.Select(0, txtCuil.ToString.Length)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub cbxPais_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxPais.KeyDown
        ' KeyValue 13 is Enter, and it is forwarded as Tab, as NavegarConEnter does.
        If e.KeyValue = 13 Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub cbxProvincia_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxProvincia.KeyDown
        If e.KeyValue = 13 Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub cbxLocalidad_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxLocalidad.KeyDown
        If e.KeyValue = 13 Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub cbxOcupacion_KeyDown(sender As Object, e As KeyEventArgs) Handles cbxOcupacion.KeyDown
        If e.KeyValue = 13 Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub btnCopiar_Click(sender As Object, e As EventArgs) Handles btnCopiar.Click
        If Me.dgvCuenta.CurrentCell IsNot Nothing AndAlso Me.dgvCuenta.CurrentCell.Value IsNot Nothing Then
            ' The current account cell is copied with its dashes removed, so "12-345-6" becomes
            ' "123456".
            My.Computer.Clipboard.SetText(Me.dgvCuenta.CurrentCell.Value.ToString().Replace("-", ""))
        End If
    End Sub

    Private Sub btnHabilitarCategoria_Click(sender As Object, e As EventArgs) Handles btnHabilitarCategoria.Click

        ' If the combo box is already enabled, nothing is left to unlock.
        If cbxCategoria.Enabled Then
            Exit Sub
        End If

        ' The same permission is checked twice, differing only in the third argument (False, then
        ' True). OrElse skips the second call when the first one authorizes.
        If ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR CATEGORIA CLIENTE", False, "", "Creado dinamicamente, agregar descripcion") OrElse ClsPermisos.EstaAutorizadoPara(ClsVariablesSesion.Instancia.Usuario, "MODIFICAR CATEGORIA CLIENTE", True, "", "Creado dinamicamente, agregar descripcion") Then
            cbxCategoria.Enabled = True
            ' Unlocking is one-way here: the combo box stays enabled and the button stays
            ' disabled.
            btnHabilitarCategoria.Enabled = False
        End If

    End Sub

    Private Sub cbxCategoria_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxCategoria.SelectedIndexChanged
    End Sub

    Private Sub TraerFotosWebService()
        ' traerFotosWS is reset before the fetch, and the photos are loaded into the client's
        ' lstFoto only when UsaFotosWebService is set.
        If Cls.UsaFotosWebService Then
            traerFotosWS = False
            With CType(Cls.Cliente, entidad)
                modWebServices.ClsFoto.GetWsFotos(.lstFoto, True)
            End With
        End If
    End Sub

End Class
