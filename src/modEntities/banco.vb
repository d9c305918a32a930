Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un banco; codigo es su numero en el CBU (los tres primeros digitos).</summary>
    Public Class banco
        Public Property id As Integer
        Public Property codigo As String = ""
        Public Property nombre As String = ""

        Public Sub FillBybanco(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM banco WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
