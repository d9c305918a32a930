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

        ' Vendedores y proveedores
        Private _lst_UsuarioSucursal As List(Of usuario_sucursal)
        ''' <summary>Los usuarios que trabajan en la sucursal.</summary>
        Public Property lst_UsuarioSucursal As List(Of usuario_sucursal)
            Get
                If _lst_UsuarioSucursal Is Nothing Then
                    _lst_UsuarioSucursal = ClsDatos.Lista(Of usuario_sucursal)("SELECT * FROM usuario_sucursal WHERE sucursal_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_UsuarioSucursal
            End Get
            Set(value As List(Of usuario_sucursal))
                _lst_UsuarioSucursal = value
            End Set
        End Property
    End Class

End Namespace
