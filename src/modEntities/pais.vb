Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class pais
        Public Property id As Integer
        Public Property nombre As String = ""

        Public Shared Function FillList(conn As MySqlConnection) As List(Of pais)
            Return ClsDatos.Lista(Of pais)("SELECT * FROM pais ORDER BY nombre", conn)
        End Function
    End Class

End Namespace
