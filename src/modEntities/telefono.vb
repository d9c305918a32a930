Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un telefono de una entidad.</summary>
    Public Class telefono
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property cod_area As String = ""
        Public Property numero As String = ""
        Public Property tipo As String = ""
        Public Property horario_manana As String = ""
        Public Property horario_tarde As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "telefono", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "telefono", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the phone was never inserted, so nothing is deleted.
            If id <> 0 Then ClsDatos.Borrar("telefono", id, conn, trn)
        End Sub

        ''' <summary>A client that has the same phone: its document and name.</summary>
        Public Class TelefonosRepetidos
            ''' <summary>
            ''' Filled through the query's column aliases dni and ayn, which match these property
            ''' names.
            ''' </summary>
            Public Property dni As String = ""
            Public Property ayn As String = ""
        End Class

        Public Shared Function FillListByEntidadIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of telefono)
            ' An empty list returns without querying. Otherwise one placeholder is built per id,
            ' in the same order as the values passed.
            If ids.Count = 0 Then Return New List(Of telefono)
            Return ClsDatos.Lista(Of telefono)("SELECT * FROM telefono WHERE entidad_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                               conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>The other entities with this area code and number.</summary>
        Public Function BuscarDatosTelRepetidos() As List(Of TelefonosRepetidos)
            ' Matches area code and number exactly, and leaves out this phone's own entity so its
            ' own rows do not count. DISTINCT lists an entity once even if it has the phone twice.
            ' CONCAT_WS skips NULL parts, so apellido "X" and nombre "Y" give "X, Y".
            Return ClsDatos.Lista(Of TelefonosRepetidos)("SELECT DISTINCT e.nro_documento AS dni, CONCAT_WS(', ', e.apellido, e.nombre) AS ayn FROM telefono t JOIN entidad e ON e.id = t.entidad_id" &
                                                         " WHERE t.cod_area = @p0 AND t.numero = @p1 AND t.entidad_id <> @p2", ClsVariablesSesion.Instancia.getConn, cod_area, numero, entidad_id)
        End Function

        Public Function Repetido() As Boolean
            ' Runs the full query and only checks the count, so each call hits the database.
            Return BuscarDatosTelRepetidos().Count > 0
        End Function
    End Class

End Namespace
