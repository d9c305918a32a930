Imports modEntities

Namespace Global.modEntidad

    ''' <summary>Alta o modificación de un teléfono: edita ObjTelefono y, al aceptar, lo deja cargado.</summary>
    Public Class FrmTelefono
        Inherits Form

        Friend cbxTipo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
        Friend txtCodArea As New TextBox With {.Width = 60}
        Friend txtNumero As New TextBox With {.Width = 150}
        Friend txtManana As New TextBox With {.Width = 100}
        Friend txtTarde As New TextBox With {.Width = 100}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Private ReadOnly erpError As New ErrorProvider

        ''' <summary>
        ''' Starts as a new telefono so Load always has an object. A caller assigns ObjTelefono
        ''' before showing the form to edit an existing one.
        ''' </summary>
        Private _ObjTelefono As New telefono
        ''' <summary>El teléfono que se edita; uno nuevo si no se asigna otro.</summary>
        Public Property ObjTelefono As telefono
            Get
                Return _ObjTelefono
            End Get
            Set(value As telefono)
                _ObjTelefono = value
            End Set
        End Property

        ''' <summary>
        ''' The sesion argument is not used.
        ''' </summary>
        Public Sub New(sesion As ClsVariablesSesion)
            Text = "Teléfono"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False : MinimizeBox = False
            Size = New Size(330, 250)
            cbxTipo.Items.AddRange({"PARTICULAR", "CELULAR", "TRABAJO", "OTRO"})
            Dim tabla As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Padding = New Padding(8)}
            Dim fila = 0
            For Each par In {("Tipo:", CType(cbxTipo, Control)), ("Cód. área:", txtCodArea), ("Número:", txtNumero), ("Horario mañana:", txtManana), ("Horario tarde:", txtTarde)}
                tabla.Controls.Add(New Label With {.Text = par.Item1, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, fila)
                tabla.Controls.Add(par.Item2, 1, fila)
                fila += 1
            Next
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({tabla, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            AddHandler txtCodArea.KeyPress, AddressOf SoloDigitos
            AddHandler txtNumero.KeyPress, AddressOf SoloDigitos
        End Sub

        ''' <summary>
        ''' Load copies ObjTelefono into the controls. Assigning it after the form is shown leaves
        ''' the controls with the old values.
        ''' </summary>
        Private Sub FrmTelefono_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            With ObjTelefono
                ' An unknown or empty tipo shows as PARTICULAR.
                cbxTipo.SelectedItem = If(cbxTipo.Items.Contains(.tipo), .tipo, "PARTICULAR")
                txtCodArea.Text = .cod_area
                txtNumero.Text = .numero
                txtManana.Text = .horario_manana
                txtTarde.Text = .horario_tarde
            End With
        End Sub

        Private Sub SoloDigitos(sender As Object, e As KeyPressEventArgs)
            ' ChrW(8), the backspace, is let through so digits can be deleted. Every other
            ' non-digit key press is dropped.
            If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ChrW(8) Then e.Handled = True
        End Sub

        ''' <summary>Código de área y número son obligatorios.</summary>
        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            ' Each required box gets its own message, or has an earlier one cleared.
            erpError.SetError(txtCodArea, If(txtCodArea.Text.Trim = "", "Ingrese el código de área", Nothing))
            erpError.SetError(txtNumero, If(txtNumero.Text.Trim = "", "Ingrese el número", Nothing))
            ' Both the area code and the number are required; the two schedules may stay empty.
            If txtCodArea.Text.Trim = "" OrElse txtNumero.Text.Trim = "" Then Exit Sub
            ' The values are written into ObjTelefono in place. Unlike the mail and account forms,
            ' no EstadoFila or Tag is set here; the caller reads ObjTelefono.
            With ObjTelefono
                .tipo = cbxTipo.Text
                .cod_area = txtCodArea.Text.Trim
                .numero = txtNumero.Text.Trim
                .horario_manana = txtManana.Text.Trim
                .horario_tarde = txtTarde.Text.Trim
            End With
            ' Cancelling never reaches the lines above, so ObjTelefono stays untouched.
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
