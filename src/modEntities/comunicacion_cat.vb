Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A kind of communication (sale, claim...) and whom it is with (CLIENTE...).</summary>
    Public Class comunicacion_cat
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "comunicacion_cat", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "comunicacion_cat", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("comunicacion_cat", id, conn, trn)
        End Sub

        Public Sub FillBycomunicacion_cat(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM comunicacion_cat WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function getComunicacionCatId(nombre As String, tipo As String) As Integer
            Return ClsDatos.IdPorNombre("comunicacion_cat", "nombre", nombre, "tipo", tipo)
        End Function

        Public ReadOnly Property descripcion As String
            Get
                Return nombre
            End Get
        End Property
    End Class

End Namespace
