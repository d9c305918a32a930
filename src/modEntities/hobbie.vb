Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A hobby, with the day it is celebrated.</summary>
    Public Class hobbie
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property fecha_celebracion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "hobbie", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "hobbie", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("hobbie", id, conn, trn)
        End Sub

        Public Sub FillByhobbie(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM hobbie WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
