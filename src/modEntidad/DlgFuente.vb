Imports modEntities

Namespace Global.modEntidad

    ''' <summary>Elige las fuentes (lo que trajo al cliente); al aceptar quedan en Tag como List(Of fuente).</summary>
    Public Class DlgFuente
        Inherits Form

        ''' <summary>
        ''' Each fuente is listed by its vDescripcion property.
        ''' </summary>
        Friend clbFuentes As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .DisplayMember = "vDescripcion"}
        Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar"}
        Friend btnCancelar As New Button With {.Text = "Cancelar", .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Text = "Fuentes"
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(340, 380)
            Dim botones As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            ' RightToLeft flow places Cancelar at the far right and Aceptar to its left.
            botones.Controls.AddRange({btnCancelar, btnAceptar})
            Controls.AddRange({clbFuentes, botones})
            CancelButton = btnCancelar
            ' The list is read from the database every time the dialog is built, using the session
            ' singleton's connection.
            For Each f In fuente.FillList(ClsVariablesSesion.Instancia.getConn)
                clbFuentes.Items.Add(f)
            Next
        End Sub

        Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
            ' The checked items go into Tag in list order. If none are checked, Tag is an empty
            ' list and the result is still OK.
            Tag = clbFuentes.CheckedItems.Cast(Of fuente).ToList
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
