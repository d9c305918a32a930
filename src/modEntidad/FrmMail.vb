Imports modEntities

Namespace Global.modEntidad

    ''' <summary>Alta o modificación de un correo; al aceptar, el correo queda en Tag.</summary>
    Public Class FrmMail
        Inherits Form

        Friend txtMail As New TextBox With {.Width = 260}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Private ReadOnly erpError As New ErrorProvider
        ''' <summary>
        ''' The correo passed in, or a new one; Aceptar changes it in place.
        ''' </summary>
        Private ReadOnly objMail As mail

        ''' <summary>Un correo nuevo.</summary>
        Public Sub New(sesion As ClsVariablesSesion)
            ' EstadoFila "N" marks a new row.
            Me.New(New mail With {.EstadoFila = "N"}, sesion)
        End Sub

        ''' <summary>Modifica el correo dado.</summary>
        Public Sub New(correo As mail, sesion As ClsVariablesSesion)
            objMail = correo
            Text = "Correo electrónico"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False : MinimizeBox = False
            Size = New Size(320, 130)
            Dim fila As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}
            fila.Controls.AddRange({New Label With {.Text = "Mail:", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, txtMail})
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({fila, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            txtMail.Text = correo.mail
        End Sub

        ''' <summary>Acepta solo una dirección con la forma usuario@dominio.</summary>
        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            Dim direccion = txtMail.Text.Trim
            If Not System.Text.RegularExpressions.Regex.IsMatch(direccion, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
                erpError.SetError(txtMail, "Ingrese un correo válido")
                Exit Sub
            End If
            objMail.mail = direccion
            ' An existing correo (id above 0) becomes "U", while a new one keeps "N".
            If objMail.id > 0 Then objMail.EstadoFila = "U"
            ' Tag is the same instance the form was built with.
            Tag = objMail
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
