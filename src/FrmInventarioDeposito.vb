' Shows one depot's stock count as a panel of generated rows, one per product, and saves it. Each
' row's controls are named by a prefix plus the product id and tagged with the product entity.
' Totals, removal, resizing and saving all find them again by those prefixes. Cls holds the depot
' count being edited and the row currently being handled, shared by the click handlers. Edits live
' only in the controls until Confirmar, where ObtenerDatos copies counts and differences back into
' the entities before they are persisted in one transaction.
Imports modEntities

Public Class FrmInventarioDeposito
    Private Cls As New ClsInventario
    ''' <summary>
    ''' Y position of the next row: it starts at 17, grows by 43 per drawn row, shrinks by 43 per
    ''' removed row, and also places the add button.
    ''' </summary>
    Private topFila As Integer

    Public Sub New(InventarioDeposito As inventario_deposito)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.InventarioDeposito = InventarioDeposito
    End Sub

    Private Sub FrmInventarioDeposito_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DibujarProductos()
        lblTitulo.Text = "Inventario Depósito " & Cls.InventarioDeposito.v_Deposito & " " & Cls.InventarioDeposito.v_DepositoDescripcion
    End Sub
    Private Sub DibujarProductos()
        pnlProductos.Controls.Clear()
        topFila = 17

        ' Rows appear sorted by product text only here, which runs from Load; products added later
        ' are appended at the bottom.
        Cls.InventarioDeposito.lst_InventarioDepositoProducto.Sort(Function(a, b) String.Compare(a.v_Producto, b.v_Producto))
        For Each p In Cls.InventarioDeposito.lst_InventarioDepositoProducto
            DibujarLinea(p)
        Next
        DibujarAgregarProducto()
        ActualizarTotales()
    End Sub
    ''' <summary>The product count and the system and counted totals, after the rows change.</summary>
    Private Sub ActualizarTotales()
        lblCantProd.Text = "Productos: " & Cls.InventarioDeposito.lst_InventarioDepositoProducto.Count
        ' Recomputes the counted total from the NumericUpDown boxes rather than from the entities,
        ' so unsaved edits are included; the handler ignores its arguments.
        NUD_ValueChanged(Nothing, Nothing)
        lblTotSistema.Text = Cls.InventarioDeposito.lst_InventarioDepositoProducto.Sum(Function(x) x.sistema).ToString
    End Sub
    Private Sub DibujarLinea(p As inventario_deposito_producto)
        Dim btnQuitarProducto As Button = New Button, lblProducto As Label, lblSistema As Label, nudFisico As NumericUpDown, btnDiferencias As Button
        ' Width 0 stands for "no delete button" in the offset sums below; its margin still counts,
        ' so the product label shifts right by 42 plus the margin only on new rows.
        btnQuitarProducto.Width = 0
        ' Only rows marked "N", which BtnAgregarProducto_Click sets, get a delete button.
        If p.EstadoFila = "N" Then
            pnlProductos.Controls.Add(btnQuitarProducto)
            With btnQuitarProducto
                ' All controls of a row share this id suffix, and later steps find them by prefix
                ' plus id, so ids must be unique within the list.
                .Name = "btnQuitarProducto" & p.producto_id.ToString.Trim
                .Parent = pnlProductos
                .Size = New Size(42, 37)
                .Left = lblTitProducto.Left - pnlProductos.Left
                .Image = My.Resources.borrar
                .Text = ""
                .Tag = p
                ToolTip1.SetToolTip(btnQuitarProducto, "Quitar Producto")
                AddHandler .Click, AddressOf BtnQuitarProducto_Click
            End With
        End If
        lblProducto = New Label
        pnlProductos.Controls.Add(lblProducto)
        With lblProducto
            .Name = "lblProducto" & p.producto_id.ToString.Trim
            .AutoSize = False
            .Parent = pnlProductos
            .Font = New Font("Verdana", 14)
            .Size = New Size(lblTitSistema.Left - lblTitProducto.Left - btnQuitarProducto.Width - btnQuitarProducto.Margin.Right, 23)
            .ForeColor = Color.White
            .Left = btnQuitarProducto.Width + btnQuitarProducto.Margin.Right + lblTitProducto.Left - pnlProductos.Left
            .Top = topFila
            .Text = p.v_Producto
        End With
        lblSistema = New Label
        pnlProductos.Controls.Add(lblSistema)
        With lblSistema
            .Name = "lblSistema" & p.producto_id.ToString.Trim
            .AutoSize = False
            .Parent = pnlProductos
            .Font = New Font("Verdana", 14)
            .Size = lblTitSistema.Size
            .ForeColor = Color.White
            .Left = lblTitSistema.Left - pnlProductos.Left
            .Top = topFila
            .Text = p.sistema
            .TextAlign = ContentAlignment.TopCenter
        End With
        nudFisico = New NumericUpDown
        pnlProductos.Controls.Add(nudFisico)
        With nudFisico
            .Name = "nudFisico" & p.producto_id.ToString.Trim
            .Parent = pnlProductos
            .Font = New Font("Verdana", 18)
            .Size = New Size(68, 37)
            .Left = lblTitFisico.Left - pnlProductos.Left
            .Maximum = 1000
            .Top = topFila - (nudFisico.Height - lblSistema.Height) / 2
            .Tag = p
            ' Value is set before the handlers are attached, so drawing a row does not fire
            ' NUD_ValueChanged; a stored count outside 0 to 1000 makes this assignment throw.
            .Value = p.fisico
            AddHandler nudFisico.ValueChanged, AddressOf NUD_ValueChanged
            AddHandler nudFisico.Enter, AddressOf NUD_Enter
        End With
        btnDiferencias = New Button
        pnlProductos.Controls.Add(btnDiferencias)
        With btnDiferencias
            .Name = "btnDiferencias" & p.producto_id.ToString.Trim
            .Parent = pnlProductos
            .Size = New Size(42, 37)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Left = lblTitDiferencias.Left + (lblTitDiferencias.Width - btnDiferencias.Width) / 2 - pnlProductos.Left
            .Image = My.Resources.buscar

            ' BtnDiferencias_Click repeats this icon choice after its dialog closes.
            If p.lst_InventarioDiferencia.Count > 0 Then
                .Image = My.Resources.notificaciones
                ToolTip1.SetToolTip(btnDiferencias, p.v_Diferencias)
            Else
                .Image = My.Resources.buscar
                ToolTip1.SetToolTip(btnDiferencias, "Cargar Diferencias")
            End If
            .Text = ""
            ' Centres the taller button on the label row: with heights 37 and 23 it sits 7 pixels
            ' above topFila.
            .Top = topFila - (btnDiferencias.Height - lblSistema.Height) / 2
            ' On rows without a delete button this positions a button that was never added to the
            ' panel.
            btnQuitarProducto.Top = .Top
            .Tag = p
            AddHandler btnDiferencias.Click, AddressOf BtnDiferencias_Click
        End With
        topFila += 43
    End Sub
    Private Sub DibujarAgregarProducto()
        Dim btnAgregarProducto = New Button
        With btnAgregarProducto
            .Name = "btnAgregarProducto"
            .Parent = pnlProductos
            .Size = New Size(42, 37)
            .Left = lblTitProducto.Left - pnlProductos.Left
            .Image = My.Resources.add
            .Text = ""
            ' topFila now points at the slot after the last row, so the button sits half its
            ' height above it.
            .Top = topFila - btnAgregarProducto.Height / 2
            ToolTip1.SetToolTip(btnAgregarProducto, "Agregar Producto")
            AddHandler .Click, AddressOf BtnAgregarProducto_Click
        End With
        pnlProductos.Controls.Add(btnAgregarProducto)
    End Sub
    Private Sub BorrarLinea(p As inventario_deposito_producto)
        QuitarControl("btnQuitarProducto" & p.producto_id.ToString.Trim)
        QuitarControl("lblProducto" & p.producto_id.ToString.Trim)
        QuitarControl("lblSistema" & p.producto_id.ToString.Trim)
        QuitarControl("nudFisico" & p.producto_id.ToString.Trim)
        ' This top is read before removal and is the cut line: it lies 7 pixels above its row's
        ' topFila, so rows above keep their place while the next row and the add button are at or
        ' below it and move up one pitch.
        Dim btn() = pnlProductos.Controls.Find("btnDiferencias" & p.producto_id.ToString.Trim, False)
        Dim posTop As Integer = 0
        If btn IsNot Nothing Then
            posTop = btn.First.Top
        End If
        QuitarControl("btnDiferencias" & p.producto_id.ToString.Trim)
        For Each x In pnlProductos.Controls
            If DirectCast(x, Control).Top >= posTop Then x.Top -= 43
        Next
        topFila -= 43
    End Sub
    ''' <summary>
    ''' The font is captured before removal because labels and boxes own a Font created in
    ''' DibujarLinea, while a control without its own font reports the panel's, which must stay
    ''' alive.
    ''' </summary>
    Private Sub QuitarControl(nombre As String)
        For Each c As Control In pnlProductos.Controls.Find(nombre, False)
            Dim f As Font = c.Font
            pnlProductos.Controls.Remove(c)
            c.Dispose()
            If f IsNot pnlProductos.Font Then f.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Handles both panel and form resizes, realigning row controls under the column headers by
    ''' name; the difference buttons follow through their right anchor instead.
    ''' </summary>
    Private Sub pnlProductos_SizeChanged(sender As Object, e As EventArgs) Handles pnlProductos.SizeChanged, Me.SizeChanged
        For Each c As Control In pnlProductos.Controls
            If c.Name.ToLower.Contains("lblproducto") Then
                c.Width = lblTitSistema.Left - pnlProductos.Left - c.Left
            ElseIf c.Name.ToLower.Contains("lblsistema") Then
                c.Left = lblTitSistema.Left - pnlProductos.Left
            ElseIf c.Name.ToLower.Contains("nudfisico") Then
                c.Left = lblTitFisico.Left - pnlProductos.Left
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sums every NumericUpDown in the panel whose name contains "fisico"; the exact type test
    ''' skips derived controls.
    ''' </summary>
    Private Sub NUD_ValueChanged(sender As Object, e As EventArgs)
        Dim total As Integer = 0

        For Each c As Control In pnlProductos.Controls
            If c.GetType Is GetType(NumericUpDown) Then
                If c.Name.ToLower.Contains("fisico") Then total += CType(c, NumericUpDown).Value
            End If
        Next
        lblTotFisico.Text = total
    End Sub
    ''' <summary>
    ''' Selecting the whole number on focus lets typing replace the count instead of appending to
    ''' it.
    ''' </summary>
    Private Sub NUD_Enter(sender As Object, e As EventArgs)
        With CType(sender, NumericUpDown)
            .Select(0, .Value.ToString.Length)
        End With
    End Sub
    ''' <summary>
    ''' sender is a row's differences button or a detached button from BtnAgregarProducto_Click, and
    ''' its Tag carries the product. On OK the dialog's Tag becomes both Cls's current row and the
    ''' button's Tag, which ObtenerDatos later reads.
    ''' </summary>
    Private Sub BtnDiferencias_Click(sender As Object, e As EventArgs)
        Dim frm As New FrmInventarioDiferencias(sender.tag)
        If frm.ShowDialog = DialogResult.OK Then
            Cls.InventarioDepositoProducto = frm.Tag
            sender.tag = Cls.InventarioDepositoProducto
            ToolTip1.SetToolTip(sender, Cls.InventarioDepositoProducto.v_Diferencias)
        End If
        ' Runs after either outcome, so a cancelled dialog still refreshes the icon from the
        ' current Tag.
        If CType(sender.tag, inventario_deposito_producto).lst_InventarioDiferencia.Count > 0 Then
            DirectCast(sender, Button).Image = My.Resources.notificaciones
        Else
            DirectCast(sender, Button).Image = My.Resources.buscar
            ToolTip1.SetToolTip(sender, "Cargar Diferencias")
        End If
    End Sub
    Private Sub BtnAgregarProducto_Click(sender As Object, e As EventArgs)
        Dim frm As New modStock.DlgProducto(ClsVariablesSesion.Instancia)
        Dim ultimoProducto As inventario_deposito_producto
        If frm.ShowDialog = DialogResult.OK Then
            Cls.InventarioDepositoProducto = Nothing
            With Cls.InventarioDepositoProducto
                .Producto = frm.Tag
                .producto_id = .Producto.id
                ' A product already counted is refused and nothing is added.
                If Cls.InventarioDeposito.lst_InventarioDepositoProducto.Exists(Function(x) x.producto_id = Cls.InventarioDepositoProducto.producto_id) Then
                    MessageBox.Show("El producto ya se encuentra en el inventario.", "Atención")
                    Exit Sub
                End If
                .InventarioDeposito = Cls.InventarioDeposito
                .fisico = 1
                .EstadoFila = "N"
                Dim btn = New Button
                btn.Tag = Cls.InventarioDepositoProducto
                ' The detached button lets the differences dialog run before any row exists; the
                ' count taken first shows whether the dialog changed anything.
                Dim cantDif As Integer = Cls.InventarioDepositoProducto.lst_InventarioDiferencia.Count
                BtnDiferencias_Click(btn, Nothing)
                ' After an OK, Cls.InventarioDepositoProducto refers to the dialog's Tag, so this
                ' test and the Add use that object. An unchanged count drops the new product
                ' entirely.
                If cantDif <> Cls.InventarioDepositoProducto.lst_InventarioDiferencia.Count Then
                    ultimoProducto = Cls.InventarioDeposito.lst_InventarioDepositoProducto.LastOrDefault
                    Cls.InventarioDeposito.lst_InventarioDepositoProducto.Add(Cls.InventarioDepositoProducto)
                    If Not ultimoProducto Is Nothing Then
                        Dim lblProducto = pnlProductos.Controls.Find("lblProducto" & ultimoProducto.producto_id, False)
                        ' The new row goes one pitch below the label of the list's last entry; an
                        ' empty list starts at 17 as in DibujarProductos.
                        If lblProducto.Count > 0 Then topFila = lblProducto.Last.Top + 43
                    Else
                        topFila = 17
                    End If
                    DibujarLinea(Cls.InventarioDepositoProducto)
                    ' DibujarLinea has already advanced topFila past the new row, so the add
                    ' button moves below it.
                    DirectCast(sender, Button).Top = topFila - 5
                    ActualizarTotales()
                End If
            End With
        End If
    End Sub
    Private Sub BtnQuitarProducto_Click(sender As Object, e As EventArgs)
        Cls.InventarioDepositoProducto = sender.tag
        ' Ids of zero or less are ignored.
        If Cls.InventarioDepositoProducto.producto_id > 0 Then
            Cls.InventarioDeposito.lst_InventarioDepositoProducto.Remove(Cls.InventarioDepositoProducto)
            BorrarLinea(Cls.InventarioDepositoProducto)
            ActualizarTotales()
        End If
    End Sub
    ''' <summary>
    ''' The form closes with OK only after a successful commit; on failure it stays open with the
    ''' edits.
    ''' </summary>
    Private Sub btnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        If Me.ValidateChildren Then
            If MessageBox.Show("¿Confirma que desea guardar los cambios?", "Atención", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ObtenerDatos()
                Dim persistio As Boolean = False
                ' Started before Try so gettrn exists for Rollback when persisting throws.
                Cls.IniciarTrn()
                Try
                    Cls.PersistirControlInventario()
                    Cls.gettrn.Commit()
                    persistio = True
                Catch ex As Exception
                    Cls.gettrn.Rollback()
                    MessageBox.Show("Ha ocurrido un error al intentar guardar los datos." & vbNewLine & ex.Message, "Error")
                End Try
                If persistio Then
                    MessageBox.Show("Los datos se han guardado con éxito", "Éxito")
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' For each tagged control, writes into the list entry with the same producto_id: the box's
    ''' count, or the differences from the button's Tag, which may be the newer object returned by
    ''' the differences dialog.
    ''' </summary>
    Private Sub ObtenerDatos()
        Cls.InventarioDeposito.registrado = nudRegistrado.Value
        For Each c As Control In pnlProductos.Controls
            ' Labels and the add button carry no Tag, so ip is Nothing for them; it is read only
            ' in the two branches below.
            Dim ip As inventario_deposito_producto = c.Tag
            If c.GetType Is GetType(NumericUpDown) Then

                If c.Name.ToLower.Contains("fisico") Then
                    Cls.InventarioDeposito.lst_InventarioDepositoProducto.Find(Function(x) x.producto_id = ip.producto_id).fisico = CType(c, NumericUpDown).Value
                End If
            End If
            If c.Name.ToLower.Contains("diferencias") Then
                Cls.InventarioDeposito.lst_InventarioDepositoProducto.Find(Function(x) x.producto_id = ip.producto_id).lst_InventarioDiferencia = CType(CType(c, Button).Tag, inventario_deposito_producto).lst_InventarioDiferencia
            End If
        Next
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If MessageBox.Show("¿Está seguro que desea salir?", "Salir", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then Me.Close()
    End Sub

    Private Sub txtCodigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigo.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            CargarProducto()
        End If
    End Sub
    ''' <summary>
    ''' Matches the typed text against each product's bar code and adds one to that product's
    ''' counted box; a miss shows the not-found picture and leaves the text for correction.
    ''' </summary>
    Private Sub CargarProducto()
        Dim p = Cls.InventarioDeposito.lst_InventarioDepositoProducto.Find(Function(x) x.Producto.cod_bar = txtCodigo.Text)
        If Not p Is Nothing Then
            picEntontroProducto.Visible = False
            For Each c As Control In pnlProductos.Controls
                If c.GetType Is GetType(NumericUpDown) Then
                    If CType(c.Tag, inventario_deposito_producto).producto_id = Cls.InventarioDeposito.lst_InventarioDepositoProducto.Find(Function(x) x.Producto.cod_bar = txtCodigo.Text).producto_id And c.Name.ToLower.Contains("fisico") Then
                        With CType(c, NumericUpDown)
                            ' This fires NUD_ValueChanged, which refreshes the total. The count
                            ' stops at the box's maximum of 1000.
                            If .Value < .Maximum Then .Value += 1
                        End With
                    End If
                End If
            Next
            ' Cleared only on a hit, ready for the next code.
            txtCodigo.Text = ""
        Else
            picEntontroProducto.Visible = True
        End If

    End Sub

End Class
