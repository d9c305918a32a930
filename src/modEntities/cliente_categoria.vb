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

        ' Issue 11: branch management (a category is the same category wherever it was read).
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is cliente_categoria AndAlso CType(obj, cliente_categoria).id = id
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return id
        End Function
    End Class

End Namespace
