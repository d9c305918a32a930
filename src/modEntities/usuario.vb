Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A user row whose related records (entity, roles, deposits) are read through the session
    ''' connection the first time each is asked for, then kept in backing fields.
    ''' </summary>
    Public Class usuario
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property usuario As String
        Public Property nombre As String
        Public Property apellido As String
        Public Property activo As Boolean
        Public Property superusuario As Boolean

        ''' <summary>
        ''' Joins apellido and nombre with ", ", skipping null or empty parts: "PEREZ" and "ANA"
        ''' give "PEREZ, ANA", only "ANA" gives "ANA", and both empty give "".
        ''' </summary>
        Public ReadOnly Property ApeyNom As String
            Get
                Return String.Join(", ", {apellido, nombre}.Where(Function(x) Not String.IsNullOrEmpty(x)))
            End Get
        End Property

        Public Sub FillByusuario(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM usuario WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>Las categorias de clientes que ve el usuario.</summary>
        Public ReadOnly Property vLstClienteCategoria As List(Of cliente_categoria)
            Get
                ' Nothing is kept, so each read runs the query again over every cliente_categoria
                ' row, ordered by categoria.
                Return ClsDatos.Lista(Of cliente_categoria)("SELECT * FROM cliente_categoria ORDER BY categoria", ClsVariablesSesion.Instancia.getConn)
            End Get
        End Property

        ' Vendedores y proveedores
        Private _Entidad As entidad
        ''' <summary>La persona del usuario (un vendedor se busca por ella en las facturas).</summary>
        Public Property Entidad As entidad
            Get
                ' Loaded by entidad_id on the first read and cached. Changing entidad_id later
                ' does not reload it. Setting Nothing makes the next read query again.
                If _Entidad Is Nothing Then
                    _Entidad = New entidad
                    _Entidad.FillByEntidad(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        ''' <summary>El usuario tomado como entidad es su persona.</summary>
        Public Shared Widening Operator CType(u As usuario) As entidad
            ' Converting a Nothing usuario throws NullReferenceException, and the first conversion
            ' may query the database.
            Return u.Entidad
        End Operator

        Private _lst_UsuarioRol As List(Of usuario_rol)
        Public Property lst_UsuarioRol As List(Of usuario_rol)
            Get
                ' This user's roles, ordered by id, are queried once and cached. Assigning Nothing
                ' forces a new query on the next read.
                If _lst_UsuarioRol Is Nothing Then
                    _lst_UsuarioRol = ClsDatos.Lista(Of usuario_rol)("SELECT * FROM usuario_rol WHERE usuario_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_UsuarioRol
            End Get
            Set(value As List(Of usuario_rol))
                _lst_UsuarioRol = value
            End Set
        End Property

        ''' <summary>True si alguno de sus roles tiene el permiso.</summary>
        Public Function vTienePermiso(permiso As String) As Boolean
            Return Global.modPermisos.ClsPermisos.EstaAutorizadoPara(Me, permiso)
        End Function

        Private _lstDepositoEntidad As List(Of deposito_entidad)
        ''' <summary>Los depósitos por los que vende (los de su entidad).</summary>
        Public Property lstDepositoEntidad As List(Of deposito_entidad)
            Get
                ' The lookup list holds this user's id as its only entity id, and the result is
                ' cached until the property is set to Nothing.
                If _lstDepositoEntidad Is Nothing Then _lstDepositoEntidad = deposito_entidad.FillListByEntidadIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                Return _lstDepositoEntidad
            End Get
            Set(value As List(Of deposito_entidad))
                _lstDepositoEntidad = value
            End Set
        End Property

        ''' <summary>
        ''' Same list and same cache as lstDepositoEntidad.
        ''' </summary>
        Public ReadOnly Property lst_DepositoEntidad As List(Of deposito_entidad)
            Get
                Return lstDepositoEntidad
            End Get
        End Property

        ''' <summary>
        ''' Same text as ApeyNom.
        ''' </summary>
        Public ReadOnly Property AyN As String
            Get
                Return ApeyNom
            End Get
        End Property
    End Class

End Namespace
