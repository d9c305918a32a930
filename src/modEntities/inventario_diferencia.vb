Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una diferencia explicada entre lo contado y el sistema: cuantas unidades y por que.</summary>
    Public Class inventario_diferencia
        Public Property id As Integer
        Public Property inventario_deposito_producto_id As Integer
        Public Property cantidad As Decimal
        Public Property motivo As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "inventario_diferencia", conn, trn)
            Return id
        End Function

        ''' <summary>Borra las diferencias guardadas de un producto del control.</summary>
        Public Shared Sub DeleteByInventarioDepositoProducto(inventario_deposito_producto_id As Integer, conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("DELETE FROM inventario_diferencia WHERE inventario_deposito_producto_id = @p0", conn, trn, {inventario_deposito_producto_id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
