Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class prefactura_impuesto
        Public Property id As Integer
        Public Property prefactura_id As Integer
        Public Property descripcion As String = ""
        Public Property alicuota As Decimal
        Public Property base_imponible As Decimal
        Public Property importe As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "prefactura_impuesto", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "prefactura_impuesto", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("prefactura_impuesto", id, conn, trn)
        End Sub

        Public Sub FillByprefactura_impuesto(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM prefactura_impuesto WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
