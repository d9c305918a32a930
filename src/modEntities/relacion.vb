Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A relation between two entities (relative, guarantor...).</summary>
    Public Class relacion
        Public Property id As Integer
        Public Property entidad_id_Origen As Integer
        Public Property entidad_id_Destino As Integer
        Public Property relacion As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "relacion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "relacion", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 inserts the relation and keeps the new id. Any other id updates, so
            ' calling this twice inserts only once.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' A relation with id 0 has no row yet, so nothing is deleted.
            If id <> 0 Then ClsDatos.Borrar("relacion", id, conn, trn)
        End Sub

        Private _Entidad_destino As entidad
        Public Property Entidad_destino As entidad
            Get
                ' The destination entity is loaded by entidad_id_Destino on first read and then
                ' cached. The setter lets a caller attach an entity that is already loaded, which
                ' avoids the query.
                If _Entidad_destino Is Nothing Then _Entidad_destino = ClsDatos.PorId(Of entidad)("entidad", entidad_id_Destino)
                Return _Entidad_destino
            End Get
            Set(value As entidad)
                _Entidad_destino = value
            End Set
        End Property
    End Class

End Namespace
