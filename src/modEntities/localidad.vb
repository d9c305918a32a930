Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class localidad
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property cp As String = ""
        Public Property provincia_id As Integer

        Public Sub FillBylocalidad(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM localidad WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
