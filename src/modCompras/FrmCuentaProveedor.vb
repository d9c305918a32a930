Imports modEntities

Namespace Global.modCompras

    ''' <summary>
    ''' La cuenta corriente de un proveedor entre dos fechas: el saldo anterior y los movimientos,
    ''' con el saldo de cada uno (lo que se le debe), en la pestaña que aloja la gestion del proveedor.
    ''' </summary>
    Public Class FrmCuentaProveedor
        Inherits Form

        ''' <summary>
        ''' These are fixed at construction, so every reload shows the same supplier and period.
        ''' </summary>
        Private ReadOnly Proveedor As proveedor
        Private ReadOnly Desde As Date
        Private ReadOnly Hasta As Date

        Friend WithEvents tbcPestanias As New TabControl With {.Dock = DockStyle.Fill}
        Friend WithEvents tbpCuenta As New TabPage("Cuenta corriente")
        Friend WithEvents dgvCuenta As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                               .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        Public Sub New(sesion As ClsVariablesSesion, proveedor As proveedor, desde As Date, hasta As Date)
            Me.Proveedor = proveedor
            Me.Desde = desde
            Me.Hasta = hasta
            Text = "Cuenta corriente del proveedor"
            tbpCuenta.Controls.Add(dgvCuenta)
            tbcPestanias.TabPages.Add(tbpCuenta)
            Controls.Add(tbcPestanias)
        End Sub

        Public ReadOnly Property Pestaña As TabPage
            Get
                Return tbpCuenta
            End Get
        End Property

        Public Sub FrmCuentaProveedor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ' Lines before Desde are read as well, because they make up the opening balance.
            Dim lineas = libro_diario.FillListByEntidadCuentaHasta(Proveedor.entidad_id, proveedor.CuentaCtaCte, Hasta, ClsVariablesSesion.Instancia.getConn)
            ' The balance is haber minus debe, what is owed to the supplier; with a 1000 invoice
            ' (haber) and a 400 payment (debe) before Desde, it opens at 600. Only the date part
            ' is compared, so a line dated on Desde counts as a movement, not as opening.
            Dim saldo = lineas.Where(Function(l) l.Proceso.fechahora.Date < Desde).Sum(Function(l) l.haber - l.debe)
            ' The opening row sets the shape of the list, so each row added below must use the
            ' same property names, order and types.
            Dim filas = {New With {.Fecha = Desde, .Comprobante = "SALDO ANTERIOR", .Cuota = "", .Debe = 0D, .Haber = 0D, .Saldo = saldo}}.ToList
            For Each l In lineas.Where(Function(x) x.Proceso.fechahora.Date >= Desde)
                ' The running balance follows the order the lines come back in; continuing the
                ' example, a 250 invoice on Desde brings it to 850.
                saldo += l.haber - l.debe
                filas.Add(New With {.Fecha = l.Proceso.fechahora.Date, .Comprobante = l.comprobante, .Cuota = l.cuota_cuotas, .Debe = l.debe, .Haber = l.haber, .Saldo = saldo})
            Next
            ' A new list is bound on every load, so earlier rows are replaced, not appended.
            dgvCuenta.DataSource = filas
        End Sub

        ''' <summary>Al elegirse su pestaña, vuelve a leer la cuenta.</summary>
        Public Sub tbcPestanias_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcPestanias.SelectedIndexChanged
            ' The page may sit in a host's TabControl rather than tbcPestanias, so the check uses
            ' whatever control holds it; a page outside any TabControl never reloads.
            Dim tbc = TryCast(Pestaña.Parent, TabControl)
            If tbc IsNot Nothing AndAlso tbc.SelectedTab Is Pestaña Then FrmCuentaProveedor_Load(sender, e)
        End Sub

    End Class

End Namespace
