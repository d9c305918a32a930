Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un pago en cuenta corriente de un convenio: el proceso de la venta y el comprobante del
    ''' medio (el numero de tarjeta en los convenios de tarjeta).
    ''' </summary>
    Public Class pago_ctacte
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property proceso_id As Integer
        Public Property comprobante As String = ""

        Public Shared Function FillListByPagoIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of pago_ctacte)
            If ids.Count = 0 Then Return New List(Of pago_ctacte)
            Return ClsDatos.Lista(Of pago_ctacte)("SELECT * FROM pago_ctacte WHERE pago_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                  conn, ids.Cast(Of Object).ToArray)
        End Function

        ' Vendedores y proveedores
        Public Property cuotas As Integer
        ''' <summary>The interest rate (percent) of the instalments.</summary>
        Public Property interes As Decimal
        ''' <summary>The first instalment's due date; the others fall month by month.</summary>
        Public Property vencimiento As Date

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "pago_ctacte", conn, trn)
        End Sub


        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "pago_ctacte", conn, trn)
        End Sub
    End Class

End Namespace
