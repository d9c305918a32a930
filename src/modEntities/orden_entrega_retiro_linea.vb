Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A pick-up of part of a delivery order line.</summary>
    Public Class orden_entrega_retiro_linea
        Public Property id As Integer
        Public Property orden_entrega_linea_id As Integer
        Public Property cantidad As Decimal
        Public Property fechahora As DateTime
        Public Property anulada As DateTime?
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' The key returned by ClsDatos.Insertar is kept in id and also returned.
            id = ClsDatos.Insertar(Me, "orden_entrega_retiro_linea", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the row was never inserted, so no delete is sent.
            If id <> 0 Then ClsDatos.Borrar("orden_entrega_retiro_linea", id, conn, trn)
        End Sub

        Public Shared Function FillListByOrden_entrega_linea(orden_entrega_linea_id As Integer, conn As MySqlConnection) As List(Of orden_entrega_retiro_linea)
            ' Returns voided pick-ups too, in id order; lstOrdenEntregaRetiroLineaActivas filters
            ' them out.
            Return ClsDatos.Lista(Of orden_entrega_retiro_linea)("SELECT * FROM orden_entrega_retiro_linea WHERE orden_entrega_linea_id = @p0 ORDER BY id", conn, orden_entrega_linea_id)
        End Function

        Public Function Clone() As orden_entrega_retiro_linea
            ' Shallow copy that keeps id, so Delete on the clone removes the same row.
            Return DirectCast(MemberwiseClone(), orden_entrega_retiro_linea)
        End Function
    End Class

End Namespace
