Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un telefono de una entidad.</summary>
    Public Class telefono
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property cod_area As String = ""
        Public Property numero As String = ""
        Public Property tipo As String = ""

        Public Shared Function FillListByEntidadIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of telefono)
            If ids.Count = 0 Then Return New List(Of telefono)
            Return ClsDatos.Lista(Of telefono)("SELECT * FROM telefono WHERE entidad_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                               conn, ids.Cast(Of Object).ToArray)
        End Function
    End Class

End Namespace
