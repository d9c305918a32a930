Imports modEntities

Namespace Global.modEntidad

    ''' <summary>
    ''' Elige características de un tipo (p. ej. "DIAGNOSTICO"); al aceptar, las elegidas quedan
    ''' en Tag como List(Of caracteristica).
    ''' </summary>
    Public Class FrmCaracteristica
        Inherits Form

        Friend WithEvents clbCaracteristicas As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .DisplayMember = "nombre"}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        ''' <summary>
        ''' When False, the ItemCheck handler keeps at most one item checked.
        ''' </summary>
        Private ReadOnly multiple As Boolean

        ''' <summary>multiple: se puede elegir más de una; seleccionar: se abre para elegir (Aceptar devuelve la elección).</summary>
        Public Sub New(sesion As ClsVariablesSesion, multiple As Boolean, tipo As String, seleccionar As Boolean)
            Me.multiple = multiple
            Text = "Características: " & tipo
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(320, 380)
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({clbCaracteristicas, botones})
            CancelButton = btnCancelar
            ' With seleccionar False the form can only be closed by Cancelar or Escape, so Tag is
            ' never set.
            btnAceptar.Visible = seleccionar
            ' Types are compared ignoring case and surrounding spaces, so " diagnostico" matches
            ' "DIAGNOSTICO". Items are listed by nombre, and the sesion argument is not used.
            For Each c In ClsEnumerados.Instancia.lstCaracteristica.Where(Function(x) x.tipo.Trim.ToUpper = tipo.Trim.ToUpper).OrderBy(Function(x) x.nombre)
                clbCaracteristicas.Items.Add(c)
            Next
        End Sub

        Private Sub clbCaracteristicas_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbCaracteristicas.ItemCheck
            ' ItemCheck fires before the state changes. Unchecking is always allowed, and checking
            ' is limited only in single mode.
            If multiple OrElse e.NewValue <> CheckState.Checked Then Exit Sub
            ' CheckedIndices is copied to a list because SetItemChecked changes it during the
            ' loop. Each uncheck fires ItemCheck again, which exits at once because its NewValue
            ' is not Checked.
            For Each i As Integer In clbCaracteristicas.CheckedIndices.Cast(Of Integer).ToList
                If i <> e.Index Then clbCaracteristicas.SetItemChecked(i, False)
            Next
        End Sub

        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            ' In single mode this list holds at most one item.
            Tag = clbCaracteristicas.CheckedItems.Cast(Of caracteristica).ToList
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
