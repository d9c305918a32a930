Imports modEntities

Namespace Global.modCompras

    ''' <summary>Los remitos que envio un proveedor, en la pestaña que aloja la gestion del proveedor.</summary>
    Public Class FrmRemitosProveedor
        Inherits Form

        Private ReadOnly Proveedor As proveedor

        Friend WithEvents tbcPestanias As New TabControl With {.Dock = DockStyle.Fill}
        Friend WithEvents tbpRemitos As New TabPage("Remitos")
        Friend WithEvents dgvRemitos As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        ''' <summary>Buscador de la grilla (F3 en la gestion del proveedor): lleva a la primera fila que contiene lo escrito.</summary>
        Friend WithEvents GridFinder1 As New TextBox With {.Dock = DockStyle.Top, .Visible = False}

        ''' <summary>Como trabaja la pestaña, segun quien la abre.</summary>
        Public Property Cfg As Cfg_RemitosProveedor

        ''' <summary>Los remitos se volvieron a leer: los saldos que los muestran tambien.</summary>
        Public Event RefreshNeeded()

        Public Sub New(proveedor As proveedor, sesion As ClsVariablesSesion)
            Me.Proveedor = proveedor
            Text = "Remitos del proveedor"
            tbpRemitos.Controls.AddRange({dgvRemitos, GridFinder1})
            tbcPestanias.TabPages.Add(tbpRemitos)
            Controls.Add(tbcPestanias)
        End Sub

        Public ReadOnly Property Pestaña As TabPage
            Get
                Return tbpRemitos
            End Get
        End Property

        Public Sub Iniciar()
            dgvRemitos.DataSource = remito.FillListByEntidadOrigen(Proveedor.entidad_id, ClsVariablesSesion.Instancia.getConn).
                Select(Function(r) New With {.Fecha = r.fechahora, .Numero = r.num_remito, .Observaciones = r.observaciones, .Anulado = r.anulado}).ToList
        End Sub

        ''' <summary>Al elegirse su pestaña, vuelve a leer los remitos.</summary>
        Public Sub tbcPestanias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcPestanias.SelectedIndexChanged
            Dim tbc = TryCast(Pestaña.Parent, TabControl)
            If tbc IsNot Nothing AndAlso tbc.SelectedTab Is Pestaña Then
                Iniciar()
                RaiseEvent RefreshNeeded()
            End If
        End Sub

        Private Sub GridFinder1_TextChanged(sender As Object, e As EventArgs) Handles GridFinder1.TextChanged
            Dim fila = dgvRemitos.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue).IndexOf(GridFinder1.Text, StringComparison.OrdinalIgnoreCase) >= 0))
            If fila IsNot Nothing Then dgvRemitos.CurrentCell = fila.Cells(0)
        End Sub

    End Class

End Namespace
