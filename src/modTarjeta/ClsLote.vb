Imports MySql.Data.MySqlClient
Imports modEntities

Namespace Global.modTarjeta

    ''' <summary>Guarda el lote de los cupones de tarjeta de una venta.</summary>
    Public Class ClsLote

        Public Property Lote As lote

        ''' <summary>
        ''' En la transacción dada: si la forma de pago ya tiene un lote con ese número se usa ese;
        ''' si no, se da de alta. Lote queda con su id.
        ''' </summary>
        Public Sub PersistirLote(conn As MySqlConnection, trn As MySqlTransaction)
            If Lote.id > 0 Then Exit Sub
            Dim existente = ClsDatos.Lista(Of lote)("SELECT * FROM lote WHERE forma_pago_id = @p0 AND nro_lote = @p1 ORDER BY id", conn, Lote.forma_pago_id, Lote.nro_lote).FirstOrDefault
            If existente IsNot Nothing Then
                Lote.id = existente.id
            Else
                If Lote.fecha = Date.MinValue Then Lote.fecha = ClsMain.FechaHoy
                Lote.Insert(conn, trn)
            End If
        End Sub

    End Class

End Namespace
