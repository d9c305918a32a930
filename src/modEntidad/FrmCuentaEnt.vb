Imports modEntities
Imports modFunciones

Namespace Global.modEntidad

    ''' <summary>
    ''' Alta o modificación de una cuenta bancaria de una entidad: CBU, tipo, titular y CUIT; al
    ''' aceptar, la cuenta queda en Tag.
    ''' </summary>
    Public Class FrmCuentaEnt
        Inherits Form

        ''' <summary>
        ''' 22 is the length CbuValido requires. The CUIT box below allows 11 characters.
        ''' </summary>
        Friend txtCbu As New TextBox With {.Width = 200, .MaxLength = 22}
        Friend cbxTipo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
        Friend txtDescripcion As New TextBox With {.Width = 200}
        Friend txtCuit As New TextBox With {.Width = 200, .MaxLength = 11}
        Friend lblBanco As New Label With {.AutoSize = True}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}
        Private ReadOnly erpError As New ErrorProvider
        Private ReadOnly cuenta As entidad_cuenta
        ''' <summary>
        ''' False only when the first constructor receives False; then Aceptar checks the CBU length
        ''' alone.
        ''' </summary>
        Private ReadOnly validarCbu As Boolean

        ''' <summary>Una cuenta nueva, con el titular y el CUIT propuestos.</summary>
        Public Sub New(sesion As ClsVariablesSesion, soloLectura As Boolean, titular As String, cuit As String, validarCbu As Boolean)
            ' EstadoFila "N" marks a new row. The chained constructor sets validarCbu True, and
            ' the next line overwrites it with the argument.
            Me.New(New entidad_cuenta With {.descripcion = titular.Trim, .cuit = cuit, .EstadoFila = "N"}, sesion, soloLectura)
            Me.validarCbu = validarCbu
        End Sub

        ''' <summary>Modifica la cuenta dada.</summary>
        Public Sub New(cuenta As entidad_cuenta, sesion As ClsVariablesSesion, soloLectura As Boolean)
            Me.cuenta = cuenta
            ' Editing an existing account always checks the CBU digits.
            validarCbu = True
            Text = "Cuenta bancaria"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False : MinimizeBox = False
            Size = New Size(360, 250)
            cbxTipo.Items.AddRange({"CAJA DE AHORRO", "CUENTA CORRIENTE"})
            Dim tabla As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Padding = New Padding(8)}
            Dim fila = 0
            ' Each tuple pairs a label text with its control. CType gives the tuple the type
            ' Control so every control fits.
            For Each par In {("CBU:", CType(txtCbu, Control)), ("Banco:", lblBanco), ("Tipo:", cbxTipo), ("Titular:", txtDescripcion), ("CUIT:", txtCuit)}
                tabla.Controls.Add(New Label With {.Text = par.Item1, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, fila)
                tabla.Controls.Add(par.Item2, 1, fila)
                fila += 1
            Next
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({tabla, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            txtCbu.Text = cuenta.cbu
            ' An unknown or empty tipo falls back to CAJA DE AHORRO.
            cbxTipo.SelectedItem = If(cbxTipo.Items.Contains(cuenta.tipo), cuenta.tipo, "CAJA DE AHORRO")
            txtDescripcion.Text = cuenta.descripcion
            txtCuit.Text = entidad.LimpiarCuitODni(cuenta.cuit)
            ' Every edit looks the bank up again once there are at least three characters. The
            ' next line fills the label for the starting text, because the handler is added after
            ' that text was set.
            AddHandler txtCbu.TextChanged, Sub() lblBanco.Text = BancoDelCbu(txtCbu.Text).nombre
            lblBanco.Text = BancoDelCbu(txtCbu.Text).nombre
            For Each c In {txtCbu, cbxTipo, txtDescripcion, txtCuit, btnAceptar}
                ' Read-only mode disables the inputs and Aceptar, so only Cancelar closes the
                ' form.
                c.Enabled = Not soloLectura
            Next
        End Sub

        ''' <summary>El banco de los tres primeros dígitos del CBU (uno vacío si no se conoce).</summary>
        Private Shared Function BancoDelCbu(cbu As String) As banco
            Dim b As New banco
            ' With under three characters, or no matching row, b stays an empty banco, so its
            ' nombre and id keep their defaults.
            If cbu.Length >= 3 Then ClsDatos.Llenar(b, "SELECT * FROM banco WHERE codigo = @p0", ClsVariablesSesion.Instancia.getConn, cbu.Substring(0, 3))
            Return b
        End Function

        ''' <summary>
        ''' Los dígitos verificadores del CBU: el octavo (banco y sucursal) y el último (cuenta),
        ''' con los pesos 3, 1, 7, 9 repetidos desde la derecha.
        ''' </summary>
        Public Shared Function CbuValido(cbu As String) As Boolean
            ' For example, 21 digits or any letter returns False before any check digit is
            ' computed.
            If cbu.Length <> 22 OrElse Not cbu.All(AddressOf Char.IsDigit) Then Return False
            ' The first block is 8 digits, 7 plus a check digit. The second block is 14 digits, 13
            ' plus a check digit.
            Return DigitoOk(cbu.Substring(0, 8)) AndAlso DigitoOk(cbu.Substring(8, 14))
        End Function

        Private Shared Function DigitoOk(bloque As String) As Boolean
            Dim pesos = {3, 1, 7, 9}
            Dim suma = 0
            ' Walks left from the digit before the check digit, giving it weight 3, then 1, 7, 9,
            ' 3 and so on. For "12345674": 7×3+6×1+5×7+4×9+3×3+2×1+1×7 = 116.
            For i = bloque.Length - 2 To 0 Step -1
                suma += CInt(bloque(i).ToString) * pesos((bloque.Length - 2 - i) Mod 4)
            Next
            ' 116 Mod 10 is 6, and 10−6 gives 4, which matches the last digit 4. The outer Mod 10
            ' turns 10 into 0 when the sum is a multiple of 10.
            Return (10 - suma Mod 10) Mod 10 = CInt(bloque(bloque.Length - 1).ToString)
        End Function

        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            Dim cbu = txtCbu.Text.Trim
            ' Without validation, any 22 characters pass, digits or not.
            Dim cbuOk = If(validarCbu, CbuValido(cbu), cbu.Length = 22)
            ' Passing Nothing clears an error left by an earlier attempt. Both errors are set
            ' before the exit below, so both show at once.
            erpError.SetError(txtCbu, If(cbuOk, Nothing, "El CBU no es válido"))
            ' An empty CUIT is accepted.
            Dim cuitOk = txtCuit.Text.Trim = "" OrElse FuncUtiles.CuitValido(txtCuit.Text.Trim)
            erpError.SetError(txtCuit, If(cuitOk, Nothing, "El CUIT no es válido"))
            If Not cbuOk OrElse Not cuitOk Then Exit Sub
            With cuenta
                .cbu = cbu
                ' The bank is looked up again from the final CBU. An unknown bank gives the
                ' default id of an empty banco.
                .banco_id = BancoDelCbu(cbu).id
                .tipo = cbxTipo.Text
                .descripcion = txtDescripcion.Text.Trim
                .cuit = txtCuit.Text.Trim
                ' A new account (id 0) keeps "N", while an existing one becomes "U".
                If .id > 0 Then .EstadoFila = "U"
            End With
            ' Tag holds the same object given to the constructor, changed in place.
            Tag = cuenta
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
