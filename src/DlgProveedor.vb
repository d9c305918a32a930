' Handles the provider list dialog's events. Loading applies the session style and adds the
' management button to the cmsProveedor context menu. That button, a double-click in the grid, or
' Enter in the grid each open the provider management form for Cls.Proveedor as a non-modal child
' of this dialog's MDI parent.
Imports modEntities
Imports modEstilos
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports modFunciones
Imports modPermisos

Partial Public Class DlgProveedor

    Private Sub DlgProveedor_Load(sender As Object, e As EventArgs) Handles Me.Load

        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        cmsProveedor.Items.Add(btnGestionProveedor)

    End Sub

    Private Sub btnGestionProveedor_Click(sender As System.Object, e As System.EventArgs) Handles btnGestionProveedor.Click

        Dim frm = ClsPermisos.loadForm(New FrmGestionProveedor(ClsVariablesSesion.Instancia, Me.Cls.Proveedor), False)
        frm.MdiParent = Me.MdiParent
        frm.Show()

    End Sub

    Private Sub dgvProveedores_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvProveedores.CellDoubleClick

        ' This is skipped when the dialog is shown modally, so double-clicking there opens no
        ' extra form.
        If Not Me.Modal Then btnGestionProveedor_Click(sender, e)

    End Sub

    Private Sub dgvProveedores_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvProveedores.KeyDown

        If e.KeyCode = Keys.Enter Then
            btnGestionProveedor_Click(Nothing, Nothing)
            ' This stops the grid from also handling Enter itself, which would move the selection
            ' to the next row.
            e.SuppressKeyPress = True
        End If

    End Sub

End Class
