Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class usuario
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property usuario As String
        Public Property nombre As String
        Public Property apellido As String
        Public Property activo As Boolean
        Public Property superusuario As Boolean

        Public ReadOnly Property ApeyNom As String
            Get
                Return String.Join(", ", {apellido, nombre}.Where(Function(x) Not String.IsNullOrEmpty(x)))
            End Get
        End Property

        Public Sub FillByusuario(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM usuario WHERE id = @p0", conn, id)
        End Sub

        ' Issue 11: branch management.
        ''' <summary>Las categorias de clientes que ve el usuario.</summary>
        Public ReadOnly Property vLstClienteCategoria As List(Of cliente_categoria)
            Get
                Return ClsDatos.Lista(Of cliente_categoria)("SELECT * FROM cliente_categoria ORDER BY categoria", ClsVariablesSesion.Instancia.getConn)
            End Get
        End Property
    End Class

End Namespace
