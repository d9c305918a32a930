Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class provincia
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property pais_id As Integer

        Public Sub FillByprovincia(id As Integer, conn As MySqlConnection)
            ' ClsDatos.Llenar fills this object's own properties from the province row with that
            ' id.
            ClsDatos.Llenar(Me, "SELECT * FROM provincia WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function FillListByPais(pais_id As Integer, conn As MySqlConnection) As List(Of provincia)
            ' Returns every province of the country, sorted by name.
            Return ClsDatos.Lista(Of provincia)("SELECT * FROM provincia WHERE pais_id = @p0 ORDER BY nombre", conn, pais_id)
        End Function
    End Class

End Namespace
