Imports modEntities

Namespace Global.modCompras

    ''' <summary>Las facturas de compra de un proveedor, en la pestaña que aloja la gestion del proveedor.</summary>
    Public Class FrmFacturasCompra
        Inherits Form

        ''' <summary>
        ''' The invoices are kept in the same order as the grid rows, which UbicarFactura relies on
        ''' to turn a list index into a row.
        ''' </summary>
        Private ReadOnly Proveedor As proveedor
        Private lstFactura As New List(Of factura)

        Friend WithEvents tbcPestanias As New TabControl With {.Dock = DockStyle.Fill}
        Friend WithEvents tbpFacturasCompra As New TabPage("Facturas de compra")
        Friend WithEvents dgvFacturas As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                 .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        ''' <summary>Buscador de la grilla (F3 en la gestion del proveedor): lleva a la primera fila que contiene lo escrito.</summary>
        Friend WithEvents GridFinder1 As New TextBox With {.Dock = DockStyle.Top, .Visible = False}

        ''' <summary>Las facturas se volvieron a leer: los saldos que las muestran tambien.</summary>
        Public Event RefreshNeeded()

        Public Sub New(proveedor As proveedor, sesion As ClsVariablesSesion)
            Me.Proveedor = proveedor
            Text = "Facturas de compra"
            ' Docking lays out the last-added control first, so GridFinder1 takes the top strip
            ' and the grid fills the rest below it.
            tbpFacturasCompra.Controls.AddRange({dgvFacturas, GridFinder1})
            tbcPestanias.TabPages.Add(tbpFacturasCompra)
            Controls.Add(tbcPestanias)
        End Sub

        Public ReadOnly Property Pestaña As TabPage
            Get
                Return tbpFacturasCompra
            End Get
        End Property

        Public Sub FrmFacturasCompra_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' The list is replaced together with the grid source, so both stay in step for
            ' UbicarFactura.
            lstFactura = factura.FillListByEntidadTipoFactura(Proveedor.entidad_id, "COMPRA", ClsVariablesSesion.Instancia.getConn)
            dgvFacturas.DataSource = lstFactura.Select(Function(f) New With {.Fecha = f.fecha, .Tipo = f.tipo, .Numero = f.nro_factura, .Total = f.v_TotalFactura}).ToList
        End Sub

        ''' <summary>Al elegirse su pestaña, vuelve a leer las facturas.</summary>
        Public Sub tbcPestanias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcPestanias.SelectedIndexChanged
            ' The page may be hosted in another TabControl, so the check uses its actual parent;
            ' no parent TabControl means no reload.
            Dim tbc = TryCast(Pestaña.Parent, TabControl)
            If tbc IsNot Nothing AndAlso tbc.SelectedTab Is Pestaña Then
                FrmFacturasCompra_Load(sender, e)
                ' Raised only after the reload, so listeners refresh their balances from the
                ' invoices just read.
                RaiseEvent RefreshNeeded()
            End If
        End Sub

        Public Sub UbicarFactura(f As factura)
            ' Matching by id finds an invoice loaded elsewhere; when it is absent, FindIndex gives
            ' -1 and the selection is left unchanged.
            Dim i = lstFactura.FindIndex(Function(x) x.id = f.id)
            If i >= 0 Then dgvFacturas.CurrentCell = dgvFacturas.Rows(i).Cells(0)
        End Sub

        Private Sub GridFinder1_TextChanged(sender As Object, e As EventArgs) Handles GridFinder1.TextChanged
            ' Takes the first row with a formatted cell that holds the text, ignoring case; an
            ' empty text matches at index 0, so clearing the box jumps to the first row.
            Dim fila = dgvFacturas.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.FormattedValue).IndexOf(GridFinder1.Text, StringComparison.OrdinalIgnoreCase) >= 0))
            ' With no match the current cell stays where it was.
            If fila IsNot Nothing Then dgvFacturas.CurrentCell = fila.Cells(0)
        End Sub

    End Class

End Namespace
