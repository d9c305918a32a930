Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class sucursal
        Public Property id As Integer
        Public Property nombre As String
        Public Property nro As Integer
        Public Property entidad_id As Integer
        Public Property empresa_id As Integer

        Public Sub FillBysucursal(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM sucursal WHERE id = @p0", conn, id)
        End Sub

        ' Issue 7: el icono de las pantallas de la sucursal.
        Public Property pic_icon As Byte()
    End Class

End Namespace
