Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>An instalment (or a part of it) paid by a receipt.</summary>
    Public Class recibo_linea
        Public Property id As Integer
        Public Property recibo_id As Integer
        Public Property libro_diario_id As Integer
        Public Property entidad_id As Integer
        Public Property cuenta_id As Integer
        Public Property comprobante As String = ""
        Public Property cuota As Integer
        Public Property importe As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "recibo_linea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "recibo_linea", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("recibo_linea", id, conn, trn)
        End Sub

        Public Sub FillByrecibo_linea(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM recibo_linea WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
