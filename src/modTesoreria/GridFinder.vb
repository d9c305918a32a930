Namespace Global.modTesoreria

    ''' <summary>
    ''' Un buscador sobre una grilla: empieza oculto; con Enter selecciona la fila siguiente que
    ''' tiene el texto en alguna celda visible; con Escape se oculta.
    ''' </summary>
    Public Class GridFinder
        Inherits UserControl

        Friend WithEvents txtBuscar As New TextBox With {.Dock = DockStyle.Top}
        Friend WithEvents lblResultado As New Label With {.Dock = DockStyle.Top, .Text = "Buscar (Enter)"}

        Public Property Grilla As DataGridView

        Public Sub New()
            Controls.Add(lblResultado)
            Controls.Add(txtBuscar)
            BorderStyle = BorderStyle.FixedSingle
            ' The control starts hidden. Setting Visible to True raises VisibleChanged below,
            ' which brings it in front of sibling controls and puts the cursor in the search box.
            Visible = False
        End Sub

        Private Sub GridFinder_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
            If Visible Then
                BringToFront()
                txtBuscar.Focus()
            End If
        End Sub

        Private Sub txtBuscar_KeyDown(sender As Object, e As KeyEventArgs) Handles txtBuscar.KeyDown
            If e.KeyCode = Keys.Escape Then
                Visible = False
            ElseIf e.KeyCode = Keys.Enter AndAlso Grilla IsNot Nothing AndAlso Grilla.Rows.Count > 0 Then
                ' Suppressing the key press keeps the Enter from reaching the single-line TextBox,
                ' so only the search runs.
                e.SuppressKeyPress = True
                ' The search starts at the row after the current one, so each Enter moves on to
                ' the next match. The Mod below wraps around: with 5 rows and current index 3,
                ' rows 4, 0, 1, 2, 3 are checked in that order.
                Dim desde = If(Grilla.CurrentRow Is Nothing, 0, Grilla.CurrentRow.Index + 1)
                For i = 0 To Grilla.Rows.Count - 1
                    Dim fila = Grilla.Rows((desde + i) Mod Grilla.Rows.Count)
                    ' A row matches when any visible cell's formatted text contains the search
                    ' text, ignoring case. An empty search text matches any row with a visible
                    ' cell.
                    If fila.Cells.Cast(Of DataGridViewCell).Any(Function(c) c.Visible AndAlso CStr(c.FormattedValue).IndexOf(txtBuscar.Text, StringComparison.OrdinalIgnoreCase) >= 0) Then
                        ' The grid moves to the row's first visible cell, not to the matching one.
                        ' This also moves CurrentRow, where the next search starts from.
                        Grilla.CurrentCell = fila.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                        lblResultado.Text = "Fila " & (fila.Index + 1)
                        Return
                    End If
                Next
                lblResultado.Text = "No encontrado"
            End If
        End Sub

    End Class

End Namespace
