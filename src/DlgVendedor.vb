' Adapts a provider-style list dialog to sellers. On load it relabels the form and hides the
' legajo filter. Its search override then keeps only the returned providers flagged v_EsUsuario.
Imports modEntities
Imports modEstilos

Partial Public Class DlgVendedor

    Private Sub DlgVendedor_Load(sender As Object, e As EventArgs) Handles Me.Load

        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)

        lblProveedor.Text = "Vendedor"
        Me.Text = "Vendedores"
        lblLegajo.Visible = False
        txtLegajo.Visible = False

    End Sub

    Public Overrides Sub tsbBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Cls.BuscarProveedores(txtFiltro.Text.Trim, txtLegajo.Text.Trim)
        ' This replaces Cls.lstProveedor with the filtered list, so later code sees only users.
        ' For example, three found providers with one flagged leave a one-item list.
        Cls.lstProveedor = Cls.lstProveedor.Where(Function(p) p.v_EsUsuario).ToList
        bgsProveedor.DataSource = New SortList(Of proveedor)(Cls.lstProveedor)
        If bgsProveedor.List.Count > 0 Then
            bgsProveedor.ResetBindings(False)
            dgvProveedores.Focus()
        Else
            ' When nothing matches, the filter text is left selected so the user can retype it.
            MessageBox.Show("No se encontraron resultados.", "Sin Resultados", MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtFiltro.SelectAll()
            txtLegajo.SelectAll()
        End If

    End Sub

End Class
