Imports modEntities

Namespace Global.modStock

    ''' <summary>Un control de inventario de un deposito en edicion y su guardado.</summary>
    Public Class ClsInventario
        Inherits ClsMain

        Public Property InventarioDeposito As New inventario_deposito

        Private _InventarioDepositoProducto As inventario_deposito_producto
        ''' <summary>El producto del control en edicion; asignarle Nothing lo empieza de nuevo.</summary>
        Public Property InventarioDepositoProducto As inventario_deposito_producto
            Get
                If _InventarioDepositoProducto Is Nothing Then _InventarioDepositoProducto = New inventario_deposito_producto
                Return _InventarioDepositoProducto
            End Get
            Set(value As inventario_deposito_producto)
                _InventarioDepositoProducto = value
            End Set
        End Property

        ''' <summary>
        ''' Guarda el control (con la hora y el usuario), cada producto con lo que dice el sistema y
        ''' lo contado, y sus diferencias en lugar de las que tenia; en la transaccion abierta.
        ''' </summary>
        Public Sub PersistirControlInventario()
            With InventarioDeposito
                .fecha = FechaHora
                .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                .InsertUpdate(getConn, gettrn)
                For Each p In .lst_InventarioDepositoProducto
                    Dim diferencias = p.lst_InventarioDiferencia
                    p.inventario_deposito_id = .id
                    p.InsertUpdate(getConn, gettrn)
                    inventario_diferencia.DeleteByInventarioDepositoProducto(p.id, getConn, gettrn)
                    For Each d In diferencias
                        d.inventario_deposito_producto_id = p.id
                        d.Insert(getConn, gettrn)
                    Next
                Next
            End With
        End Sub

    End Class

End Namespace
