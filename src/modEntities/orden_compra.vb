Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una orden de compra a un proveedor, que se autoriza antes de emitirla.</summary>
    Public Class orden_compra
        Public Property id As Integer
        Public Property nro_orden As String = ""
        Public Property proveedor_id As Integer
        Public Property fecha As Date
        Public Property importe As Decimal
        Public Property autorizada As Boolean
        Public Property observacion As String = ""

        ''' <summary>Las ordenes del proveedor (0: de todos); con soloPendientes, las que falta autorizar.</summary>
        Public Shared Function FillListByProveedor(proveedor_id As Integer, soloPendientes As Boolean, conn As MySqlConnection) As List(Of orden_compra)
            Return ClsDatos.Lista(Of orden_compra)("SELECT * FROM orden_compra WHERE (@p0 = 0 OR proveedor_id = @p0) AND NOT (@p1 AND autorizada) ORDER BY fecha DESC, id DESC",
                                                   conn, proveedor_id, soloPendientes)
        End Function
    End Class

End Namespace
