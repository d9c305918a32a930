Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A kind of stock movement (VENTA, NC-INGRESO...) and whether it is an INGRESO or an EGRESO.</summary>
    Public Class movimiento_estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "movimiento_estado", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "movimiento_estado", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("movimiento_estado", id, conn, trn)
        End Sub

        Public Sub FillBymovimiento_estado(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM movimiento_estado WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function getIdEstado(nombre As String, tipo As String) As Integer
            Return ClsDatos.IdPorNombre("movimiento_estado", "nombre", nombre, "tipo", tipo)
        End Function
    End Class

End Namespace
