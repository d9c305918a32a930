Namespace Global.modVentas

    ''' <summary>Asks why a product is returned on a credit note; the reason comes back in Tag.</summary>
    Public Class FrmMotivoNC
        Inherits Form

        Public ReadOnly txtMotivo As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
        Public ReadOnly btnAceptar As New Button With {.Text = "Aceptar", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
        Public ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        Public Sub New(producto As String)
            Text = "Motivo de la devolución"
            Size = New Size(420, 200)
            StartPosition = FormStartPosition.CenterParent
            Dim lbl As New Label With {.Text = "Motivo de la devolución de " & producto & ":", .Dock = DockStyle.Top, .Height = 30}
            Dim pie As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            pie.Controls.Add(btnAceptar)
            pie.Controls.Add(btnCancelar)
            ' The Fill text box is added before the panel and the label, so WinForms docks those
            ' two first and the box takes only the space left between them.
            Controls.Add(txtMotivo)
            Controls.Add(pie)
            Controls.Add(lbl)
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            ' Only the Aceptar click writes Tag, with the text trimmed; the button's DialogResult
            ' then closes the form, so after Cancel or closing from the title bar Tag keeps
            ' whatever the caller left there.
            AddHandler btnAceptar.Click, Sub() Tag = txtMotivo.Text.Trim
        End Sub

    End Class

End Namespace
