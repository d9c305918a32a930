Imports modEntities

Namespace Global.modCuentas

    ''' <summary>
    ''' Elige una o mas cuentas del plan de cuentas (las dadas, ya tildadas); al aceptar deja en el
    ''' Tag la lista de las cuentas tildadas.
    ''' </summary>
    Public Class DlgLstCuenta
        Inherits Form

        ''' <summary>
        ''' Every account is bound to the list as an ItemCuenta, so CheckedItems yields ItemCuenta
        ''' objects that FormClosing casts back to accounts.
        ''' </summary>
        Friend ReadOnly clbCuentas As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        ''' <summary>
        ''' The DialogResult set on each button closes the dialog with that result on click, with no
        ''' handler; AcceptButton and CancelButton also tie them to Enter and Esc.
        ''' </summary>
        Private ReadOnly btnAceptar As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
        Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

        Public Sub New(sesion As ClsVariablesSesion, seleccionadas As List(Of cuenta))
            Text = "Cuentas"
            ClientSize = New Size(460, 420)
            StartPosition = FormStartPosition.CenterParent
            ' Both buttons dock right, and docking lays out the last-added control first, so
            ' Cancelar sits at the far right with OK to its left.
            Dim botones As New Panel With {.Dock = DockStyle.Bottom, .Height = 28}
            botones.Controls.AddRange({btnAceptar, btnCancelar})
            Controls.AddRange({clbCuentas, botones})
            AcceptButton = btnAceptar
            CancelButton = btnCancelar
            For Each c In ClsDatos.Lista(Of cuenta)("SELECT * FROM cuenta ORDER BY codigo", sesion.getConn)
                ' Preselection matches by id, so a different instance of the same account is still
                ' ticked; Nothing in seleccionadas ticks none.
                clbCuentas.Items.Add(New ItemCuenta(c), seleccionadas IsNot Nothing AndAlso seleccionadas.Exists(Function(s) s.id = c.id))
            Next
        End Sub

        Private Sub DlgLstCuenta_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Tag is replaced on every close: a list of the ticked accounts after OK (empty if
            ' none is ticked), Nothing otherwise.
            Tag = If(DialogResult = DialogResult.OK, clbCuentas.CheckedItems.Cast(Of ItemCuenta).Select(Function(i) i.Cuenta).ToList, Nothing)
        End Sub

        ''' <summary>Una cuenta en la lista, mostrada por su codigo y descripcion.</summary>
        Private Class ItemCuenta
            Public ReadOnly Cuenta As cuenta
            Public Sub New(c As cuenta)
                Cuenta = c
            End Sub
            ''' <summary>
            ''' The CheckedListBox shows each item by this text, code then description.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return Cuenta.codigo & " - " & Cuenta.descripcion
            End Function
        End Class

    End Class

End Namespace
