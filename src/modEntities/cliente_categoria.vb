Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una categoria de clientes: su nombre (categoria) y el codigo que la identifica ante los
    ''' convenios (descripcion, p. ej. "PR" o "AP" en el Nuevo Banco del Chaco).
    ''' </summary>
    Public Class cliente_categoria
        Public Property id As Integer
        Public Property categoria As String = ""
        Public Property descripcion As String = ""

        Public Sub FillBycliente_categoria(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM cliente_categoria WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
