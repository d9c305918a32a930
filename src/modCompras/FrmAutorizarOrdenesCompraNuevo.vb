Imports modEntities

Namespace Global.modCompras

    ''' <summary>Las ordenes de compra de un proveedor por autorizar, en la pestaña que aloja la gestion del proveedor.</summary>
    Public Class FrmAutorizarOrdenesCompraNuevo
        Inherits Form

        Private ReadOnly Proveedor As proveedor
        Private ReadOnly SoloPendientes As Boolean

        Friend WithEvents tbcPestanias As New TabControl With {.Dock = DockStyle.Fill}
        Friend WithEvents tbpOrdenesCompra As New TabPage("Órdenes de compra")
        Friend WithEvents dgvOrdenes As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        ''' <summary>Las de todos los proveedores que falta autorizar (la pestaña de la gestion de la sucursal).</summary>
        Public Sub New()
            Me.New(New proveedor, ClsVariablesSesion.Instancia, True)
        End Sub

        ''' <summary>soloPendientes: solo las ordenes que falta autorizar.</summary>
        Public Sub New(proveedor As proveedor, sesion As ClsVariablesSesion, soloPendientes As Boolean)
            Me.Proveedor = proveedor
            Me.SoloPendientes = soloPendientes
            Text = "Autorizar órdenes de compra"
            tbpOrdenesCompra.Controls.Add(dgvOrdenes)
            tbcPestanias.TabPages.Add(tbpOrdenesCompra)
            Controls.Add(tbcPestanias)
        End Sub

        Public ReadOnly Property Pestaña As TabPage
            Get
                Return tbpOrdenesCompra
            End Get
        End Property

        Public Sub Iniciar()
            dgvOrdenes.DataSource = orden_compra.FillListByProveedor(Proveedor.id, SoloPendientes, ClsVariablesSesion.Instancia.getConn).
                Select(Function(o) New With {.Fecha = o.fecha, .Numero = o.nro_orden, .Importe = o.importe, .Autorizada = o.autorizada, .Observacion = o.observacion}).ToList
        End Sub

    End Class

End Namespace
