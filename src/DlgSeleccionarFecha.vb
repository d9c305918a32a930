''' <summary>Asks for a date, starting at the one given; accepted, the date chosen is in Tag.</summary>
Public Class DlgSeleccionarFecha
    Inherits Form

    Friend WithEvents dtpFecha As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(12, 12), .Width = 200}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Location = New Point(12, 44)}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Location = New Point(97, 44), .DialogResult = DialogResult.Cancel}

    Public Sub New(fecha As Date)
        Text = "Seleccionar fecha"
        ClientSize = New Size(224, 78)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ' Setting Value below MinDate throws, so a date at or below MinDate leaves the picker on
        ' its default value.
        If fecha > dtpFecha.MinDate Then dtpFecha.Value = fecha
        Controls.AddRange({dtpFecha, btnAceptar, btnCancelar})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Only the date part is kept, stored boxed in Tag. The caller casts it back after
        ' ShowDialog returns OK.
        Tag = dtpFecha.Value.Date
        DialogResult = DialogResult.OK
    End Sub

End Class
