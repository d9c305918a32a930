Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A reason for a communication, in a tree (padre_id).</summary>
    Public Class motivo
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property padre_id As Integer
        Public Property tipo As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "motivo", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "motivo", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("motivo", id, conn, trn)
        End Sub

        Public Sub FillBymotivo(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM motivo WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function getMotivoId(nombre As String, padre_id As Integer, tipo As String) As Integer
            Return ClsDatos.IdPorNombre("motivo", "nombre", nombre, "padre_id", padre_id, "tipo", If(tipo, ""))
        End Function

        Public ReadOnly Property descripcion As String
            Get
                Return nombre
            End Get
        End Property

        ''' <summary>The reason with its path in the tree ("RECLAMO -> ENTREGA"), as the tree of reasons gives it.</summary>
        Public Property descripcionModif As String = ""
    End Class

End Namespace
