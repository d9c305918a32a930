Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class comunicacion_estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "comunicacion_estado", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "comunicacion_estado", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("comunicacion_estado", id, conn, trn)
        End Sub

        Public Sub FillBycomunicacion_estado(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM comunicacion_estado WHERE id = @p0", conn, id)
        End Sub

        Public Property baja As Boolean

        Public ReadOnly Property vDadaDeBaja As Boolean
            Get
                Return baja
            End Get
        End Property
    End Class

End Namespace
