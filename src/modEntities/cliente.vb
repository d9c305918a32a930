Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un asociado: la entidad con sus datos de cliente (tabla cliente).</summary>
    Public Class cliente
        Inherits entidad

        Public Property entidad_id As Integer

        ''' <summary>Los clientes con esos documentos.</summary>
        Public Shared Function FillListByClienteDnis(dnis As List(Of UInteger), conn As MySqlConnection) As List(Of cliente)
            If dnis.Count = 0 Then Return New List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE e.nro_documento IN (" &
                                              String.Join(", ", dnis.Select(Function(d, i) "@p" & i)) & ")", conn, dnis.Select(Function(d) CObj(d.ToString)).ToArray)
        End Function
    End Class

End Namespace
