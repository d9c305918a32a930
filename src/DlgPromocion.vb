' A dialog lists promotion lines from ClsPromocion and lets the user pick one, filtered by
' product, customer and date range. The constructors preset a product or customer in
' Cls.Promocion_linea, and Load turns these presets into checked filters and the vigente flag
' before it runs the first search. bgsPromociones feeds the grid, and PromoSeleccionada reads its
' current item for the selection, discount and accept handlers. On accept the chosen line is
' returned in Tag with OK, except a line described as "Atencion Especial", which closes with
' Cancel.
Imports modEntities
Imports modWebServices
Imports modFunciones
Imports modPermisos
Imports modEstilos
Public Class DlgPromocion
    ''' <summary>
    ''' Cls.Promocion_linea holds the product and customer used as search filters, and after accept
    ''' it holds the chosen line.
    ''' </summary>
    Private Cls As New ClsPromocion
    Private bgsPromociones As New BindingSource
    ''' <summary>
    ''' True when a product or customer was preset. It is passed as the first argument of
    ''' FindPromociones.
    ''' </summary>
    Private vigente As Boolean
    ''' <summary>
    ''' Holds the price or invoice total checked by ControlarPorcentaje. The parameterless
    ''' constructor leaves it at 0, which skips that check.
    ''' </summary>
    Private importe As Decimal

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    ''' <summary>
    ''' producto_id is set before Producto.DescMarc is read, so the description comes from the
    ''' preset product.
    ''' </summary>
    Public Sub New(ByVal producto_id As Integer, ByVal precio As Decimal)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        chkProducto.Checked = True
        Cls.Promocion_linea.producto_id = producto_id
        txtProducto.Text = Cls.Promocion_linea.Producto.DescMarc
        Me.importe = precio

    End Sub

    ''' <summary>
    ''' Both the entity and its id are stored, because Load tests entidad_id &gt; 0 and reads
    ''' Entidad.AyN.
    ''' </summary>
    Public Sub New(ByVal ent As entidad, ByVal totalFactura As Decimal)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Promocion_linea.Entidad = ent
        Cls.Promocion_linea.entidad_id = ent.id
        Me.importe = totalFactura

    End Sub

    Private Sub DlgPromocion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgvPromociones.AutoGenerateColumns = False
        Call ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        dtpFechaDesde.Value = Cls.get_FirstDay
        dtpFechaHasta.Value = Cls.get_LastDay

        ' If both ids are set, the customer block runs second, so chkFecha ends up enabled.
        If Cls.Promocion_linea.producto_id > 0 Then
            chkProducto.Checked = True
            txtProducto.Text = Cls.Promocion_linea.Producto.DescMarc
            vigente = True
            chkFecha.Enabled = False
        End If
        If Cls.Promocion_linea.entidad_id > 0 Then
            chkCliente.Checked = True
            txtPersona.Text = Cls.Promocion_linea.Entidad.AyN
            vigente = True
            chkFecha.Enabled = True
        End If
        If Cls.Promocion_linea.entidad_id = 0 And Cls.Promocion_linea.producto_id = 0 Then
            vigente = False
        End If

        ' Runs the initial search with the filters just set.
        btnBuscar_Click(sender, e)

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' And evaluates both operands, so ValidateChildren runs and can flag errors even when no
        ' single row is selected.
        If Me.dgvPromociones.SelectedRows.Count = 1 And Me.ValidateChildren Then
            Cls.Promocion_linea = Me.PromoSeleccionada()
            If Me.grbEspecial.Visible Then
                Cls.Promocion_linea.descuento = Me.txtDescuento.Text
            End If
            ' With importe 0 the line is accepted without a check. With importe 100 it needs
            ' ControlarPorcentaje(100, descuento, tipo) to be True, otherwise the dialog stays
            ' open.
            If importe <= 0 OrElse Cls.ControlarPorcentaje(importe, Cls.Promocion_linea.descuento, Cls.Promocion_linea.tipo) Then
                ' This entry closes with Cancel and sets no Tag, so the caller gets no promotion
                ' line.
                If Cls.Promocion_linea.descPromo = "Atencion Especial" Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                Else
                    Me.Tag = Cls.Promocion_linea
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub dgvPromociones_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPromociones.CellDoubleClick
        ' A double-click goes through the same checks as the accept button.
        btnAceptar_Click(sender, e)
    End Sub

    Private Sub DlgPromocion_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            btnCancelar_Click(sender, e)
        End If
    End Sub

    Private Sub DlgPromocion_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Mono validates every child control on Close; a failing Validating must not keep the screen open.
        e.Cancel = False
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub txtDescuento_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDescuento.KeyPress
        ' Each keystroke is replaced by the character that FuncUtiles.contDecimal returns for it.
        e.KeyChar = FuncUtiles.contDecimal(sender, e.KeyChar, False, 2)
    End Sub

    Private Sub txtDescuento_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDescuento.Validating
        ' A value is required only while the special group is shown, which matches when btnAceptar
        ' copies it into descuento.
        If Me.grbEspecial.Visible And Me.txtDescuento.TextLength = 0 Then
            ErrorProvider1.SetError(Me.txtDescuento, "Debe ingresar un valor")
            e.Cancel = True
        Else
            ErrorProvider1.SetError(Me.txtDescuento, Nothing)
        End If
    End Sub

    Private Sub txtDescuento_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescuento.Leave
        ' In a Porcentaje promotion, typing 12.5 gives Val 12.5 / 100 = 0.125, which is shown as
        ' 12.50%.
        If PromoSeleccionada() IsNot Nothing AndAlso PromoSeleccionada.tipo = "Porcentaje" Then
            Me.txtDescuento.Text = Format(Val(Me.txtDescuento.Text) / 100, "0.00%")
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three checkboxes and recomputes every filter control's visibility
    ''' from their current states.
    ''' </summary>
    Private Sub chkCliente_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCliente.CheckedChanged, chkProducto.CheckedChanged, chkFecha.CheckedChanged
        Me.txtPersona.Visible = Me.chkCliente.Checked
        Me.btnBuscarPersona.Visible = Me.chkCliente.Checked
        Me.txtProducto.Visible = Me.chkProducto.Checked
        Me.btnBuscarProducto.Visible = Me.chkProducto.Checked
        Me.lblDesde.Visible = Me.chkFecha.Checked
        Me.lblHasta.Visible = Me.chkFecha.Checked
        Me.dtpFechaDesde.Visible = Me.chkFecha.Checked
        Me.dtpFechaHasta.Visible = Me.chkFecha.Checked
    End Sub

    Private Sub dgvPromociones_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvPromociones.SelectionChanged
        If PromoSeleccionada() IsNot Nothing Then
            ' grbEspecial is shown for these two descriptions. Its visibility then decides whether
            ' txtDescuento is required and copied on accept.
            If PromoSeleccionada.descPromo = "Promocion Especial" Or PromoSeleccionada.descPromo = "Atencion Especial" Then
                Me.grbEspecial.Visible = True
            Else
                Me.grbEspecial.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the item at the binding position, or Nothing when the position is -1, as with an
    ''' empty list.
    ''' </summary>
    Function PromoSeleccionada() As promocion_linea
        If Me.bgsPromociones.Position <> -1 Then
            Return CType(Me.bgsPromociones(Me.bgsPromociones.Position), promocion_linea)
        Else
            Return Nothing
        End If
    End Function

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        ' The product filter passes the Producto object and the customer filter passes entidad_id.
        ' Each is Nothing when its box is unchecked or its id is 0. IIf evaluates both branches,
        ' so Producto is read even when its filter is off.
        bgsPromociones.DataSource = Cls.FindPromociones(vigente, IIf(Me.chkProducto.Checked And Cls.Promocion_linea.producto_id > 0, Cls.Promocion_linea.Producto, Nothing),
                                                        IIf(Me.chkCliente.Checked And Cls.Promocion_linea.entidad_id > 0, Cls.Promocion_linea.entidad_id, Nothing), Me.chkFecha.Checked,
                                                        Me.dtpFechaDesde.Value, Me.dtpFechaHasta.Value)
        ' Bound once the source holds the promotions, so that the columns find their properties.
        dgvPromociones.DataSource = bgsPromociones
        ' When there are no results a message is shown, and the grid stays bound to the empty
        ' source.
        If bgsPromociones.Count <> 0 Then
            bgsPromociones.ResetBindings(False)
        Else
            MessageBox.Show("No se encontraron resultados para la busqueda", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnBuscarProducto_Click(sender As Object, e As EventArgs) Handles btnBuscarProducto.Click
        ' On OK, the product dialog returns the chosen product in its Tag.
        Dim f As Form = ClsPermisos.loadForm(New modStock.DlgProducto(ClsVariablesSesion.Instancia), True)
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cls.Producto = f.Tag
            Cls.Promocion_linea.Producto = f.Tag
            ' The id comes from the chosen product, so the next search filters on it.
            Cls.Promocion_linea.producto_id = Cls.Producto.id
            txtProducto.Text = Cls.Producto.DescMarc
        End If
        ' The product dialog is disposed whatever its result.
        f.Dispose()
        f = Nothing
    End Sub

End Class
