Imports modEntities

Namespace Global.modCompras

    ''' <summary>Las ordenes de pago de un proveedor, en la pestaña que aloja la gestion del proveedor.</summary>
    Public Class FrmOrdenesDePago
        Inherits Form

        Public Enum mostrarFormasDePago
            SI
            NO
        End Enum

        Private ReadOnly Proveedor As proveedor

        ''' <summary>SI agrega la forma de pago con que se liquido cada orden.</summary>
        Public Property cfg_mostrarFormasDePago As mostrarFormasDePago = mostrarFormasDePago.NO

        Friend WithEvents tbcOrdenesPago As New TabControl With {.Dock = DockStyle.Fill}
        Friend WithEvents tbpPageOrdenesDePago As New TabPage("Órdenes de pago")
        Friend WithEvents dgvOrdenes As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                                .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        ''' <summary>Las ordenes se volvieron a leer: los saldos que las muestran tambien.</summary>
        Public Event RefreshNeeded()

        Public Sub New(proveedor As proveedor, sesion As ClsVariablesSesion)
            Me.Proveedor = proveedor
            Text = "Órdenes de pago"
            tbpPageOrdenesDePago.Controls.Add(dgvOrdenes)
            tbcOrdenesPago.TabPages.Add(tbpPageOrdenesDePago)
            Controls.Add(tbcOrdenesPago)
        End Sub

        Public ReadOnly Property Pestaña As TabPage
            Get
                Return tbpPageOrdenesDePago
            End Get
        End Property

        Public Sub Iniciar()
            Dim lst = orden_pago.FillListByProveedor(Proveedor.id, ClsVariablesSesion.Instancia.getConn)
            If cfg_mostrarFormasDePago = mostrarFormasDePago.SI Then
                dgvOrdenes.DataSource = lst.Select(Function(o) New With {.Fecha = o.fechahora, .Numero = o.nro_orden, .Importe = o.importe, .FormaDePago = o.v_FormaPago}).ToList
            Else
                dgvOrdenes.DataSource = lst.Select(Function(o) New With {.Fecha = o.fechahora, .Numero = o.nro_orden, .Importe = o.importe}).ToList
            End If
        End Sub

        ''' <summary>Al elegirse su pestaña, vuelve a leer las ordenes.</summary>
        Public Sub tbcOrdenesPago_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcOrdenesPago.SelectedIndexChanged
            Dim tbc = TryCast(Pestaña.Parent, TabControl)
            If tbc IsNot Nothing AndAlso tbc.SelectedTab Is Pestaña Then
                Iniciar()
                RaiseEvent RefreshNeeded()
            End If
        End Sub

    End Class

End Namespace
