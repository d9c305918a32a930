Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>An e-mail address of an entity.</summary>
    Public Class mail
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property mail As String = ""
        Public Property EstadoFila As String = ""

        ''' <summary>The address, as the member's list of mails shows it.</summary>
        Public ReadOnly Property v_email As String
            Get
                Return mail
            End Get
        End Property

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeps the id that ClsDatos.Insertar returns and also hands it back to the caller.
            id = ClsDatos.Insertar(Me, "mail", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the row was never inserted, so no delete is sent.
            If id <> 0 Then ClsDatos.Borrar("mail", id, conn, trn)
        End Sub

        Public Shared Function FillListByEntidad(entidad_id As Integer, conn As MySqlConnection) As List(Of mail)
            ' Every address of the entity, in order of id.
            Return ClsDatos.Lista(Of mail)("SELECT * FROM mail WHERE entidad_id = @p0 ORDER BY id", conn, entidad_id)
        End Function
    End Class

End Namespace
