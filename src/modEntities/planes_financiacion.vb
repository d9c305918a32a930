Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A company's instalment plan: number of instalments and interest (percent).</summary>
    Public Class planes_financiacion
        Public Property id As Integer
        Public Property empresa_id As Integer
        Public Property nombre As String = ""
        Public Property cuota As Integer
        Public Property interes As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "planes_financiacion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "planes_financiacion", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("planes_financiacion", id, conn, trn)
        End Sub

        Public Sub FillByplanes_financiacion(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM planes_financiacion WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
