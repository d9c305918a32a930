Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A tax line of a prefactura, joined by prefactura_id and loaded by
    ''' prefactura.lst_PreFacturaImpuesto. Delete removes its row inside the caller's transaction
    ''' and leaves an unsaved one (id 0) alone.
    ''' </summary>
    Public Class prefactura_impuesto
        Public Property id As Integer
        Public Property prefactura_id As Integer
        Public Property descripcion As String = ""
        Public Property alicuota As Decimal
        Public Property base_imponible As Decimal
        Public Property importe As Decimal
        Public Property EstadoFila As String = ""

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("prefactura_impuesto", id, conn, trn)
        End Sub
    End Class

End Namespace
