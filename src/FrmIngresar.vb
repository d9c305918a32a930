''' <summary>
''' Pide un valor: muestra el mensaje y el valor propuesto; con Aceptar deja el valor en Tag y
''' cierra con OK. tipo: "D" importe (Decimal), "I" o "N" numero entero, otro texto; maximo: el
''' mayor numero admitido o el largo del texto (0, sin limite); obligatorio no acepta el valor
''' vacio; cancelable muestra Cancelar.
''' </summary>
Public Class FrmIngresar
    Inherits Form

    Friend WithEvents lblMensaje As New Label With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(6)}
    Friend WithEvents txtValor As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}

    Private ReadOnly tipo As String
    Private ReadOnly maximo As Decimal
    Private ReadOnly obligatorio As Boolean

    Public Sub New(mensaje As String, titulo As String, valor As Object, tipo As Char, maximo As Decimal, obligatorio As Boolean, cancelable As Boolean)
        Me.tipo = CStr(tipo).ToUpper
        Me.maximo = maximo
        Me.obligatorio = obligatorio
        Text = titulo
        lblMensaje.Text = mensaje
        txtValor.Text = CStr(If(valor, ""))
        If Me.tipo <> "D" AndAlso Me.tipo <> "I" AndAlso Me.tipo <> "N" AndAlso maximo > 0 Then txtValor.MaxLength = CInt(maximo)
        btnCancelar.Visible = cancelable
        ClientSize = New Size(360, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        btnAceptar.Location = New Point(190, 78)
        btnCancelar.Location = New Point(275, 78)
        Controls.AddRange({btnAceptar, btnCancelar, txtValor, lblMensaje})
        AcceptButton = btnAceptar
        CancelButton = btnCancelar
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim texto = txtValor.Text.Trim
        If texto = "" AndAlso obligatorio Then
            MessageBox.Show("Debe indicar un valor.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim numero As Decimal
        Select Case tipo
            Case "D", "I", "N"
                If Not Decimal.TryParse(If(texto = "", "0", texto), numero) OrElse (tipo <> "D" AndAlso numero <> Decimal.Truncate(numero)) OrElse (maximo > 0 AndAlso numero > maximo) Then
                    MessageBox.Show("El valor no es valido" & If(maximo > 0, " (maximo " & maximo & ").", "."), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
                Tag = If(tipo = "D", CObj(numero), CObj(CInt(numero)))
            Case Else
                Tag = texto
        End Select
        DialogResult = DialogResult.OK
    End Sub


    ' Para elegir un elemento de una lista (el depósito de una devolución).
    Friend WithEvents cbxValor As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}

    ''' <summary>
    ''' Elige un elemento de la lista, mostrado por displayMember (valor elige el que tiene ese
    ''' valueMember; etiqueta nombra lo que se elige: un texto, que un Boolean no puede ser, asi
    ''' las llamadas de siete argumentos del primer constructor no caen en este); con Aceptar el
    ''' elemento queda en Tag.
    ''' </summary>
    Public Sub New(mensaje As String, titulo As String, lista As IList, Optional valueMember As String = "", Optional displayMember As String = "", Optional valor As Object = Nothing, Optional etiqueta As IEnumerable(Of Char) = Nothing)
        Me.New(mensaje, titulo, Nothing, "S"c, 0, False, True)
        txtValor.Visible = False
        cbxValor.AccessibleName = If(etiqueta Is Nothing, "", String.Concat(etiqueta))
        cbxValor.DisplayMember = displayMember
        cbxValor.ValueMember = valueMember
        Controls.Add(cbxValor)
        cbxValor.BringToFront()
        cbxValor.DataSource = lista
        AddHandler Load, Sub()
                             If valor IsNot Nothing AndAlso valueMember <> "" Then cbxValor.SelectedValue = valor
                         End Sub
        AddHandler btnAceptar.Click, Sub() Tag = cbxValor.SelectedItem
    End Sub
End Class
