Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un domicilio de entrega de un cliente.</summary>
    Public Class cliente_sucursal
        Public Property id As Integer
        Public Property cliente_id As Integer
        Public Property nombre As String = ""
        Public Property domicilio As String = ""

        Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of cliente_sucursal)
            If ids.Count = 0 Then Return New List(Of cliente_sucursal)
            Return ClsDatos.Lista(Of cliente_sucursal)("SELECT * FROM cliente_sucursal WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                       conn, ids.Cast(Of Object).ToArray)
        End Function
    End Class

End Namespace
