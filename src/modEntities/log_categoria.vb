Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class log_categoria
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "log_categoria", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "log_categoria", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("log_categoria", id, conn, trn)
        End Sub

        Public Sub FillBylog_categoria(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM log_categoria WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>The id of the log category with that name (made where it is missing).</summary>
        Public Shared Function getLogCategoriaId(nombre As String) As Integer
            Return ClsDatos.IdPorNombre("log_categoria", "nombre", nombre)
        End Function
    End Class

End Namespace
