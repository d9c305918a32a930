Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class sucursal
        Public Property id As Integer
        ''' <summary>
        ''' Unlike other text properties this has no "" default, so it stays Nothing until filled.
        ''' </summary>
        Public Property nombre As String
        Public Property nro As Integer
        Public Property entidad_id As Integer
        Public Property empresa_id As Integer

        Public Sub FillBysucursal(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM sucursal WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>El icono de las pantallas de la sucursal.</summary>
        Public Property pic_icon As Byte()

        Public ReadOnly Property lst_Sector As List(Of sector)
            Get
                ' Not cached: every read runs a new query on the session connection.
                Return ClsDatos.Lista(Of sector)("SELECT * FROM sector WHERE sucursal_id = @p0 ORDER BY nombre", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>La empresa y la sucursal ("MUTUAL EJEMPLO - CASA CENTRAL").</summary>
        Public ReadOnly Property v_EmpresaSucursal As String
            Get
                ' With id 0 there is no company lookup, just the name.
                If id = 0 Then Return nombre
                ' If the company is not in the cached list, ?. gives Nothing and If turns it into
                ' "". For example, razonsocial "X" and nombre "Y" give "X - Y", and a missing
                ' company gives " - Y".
                Return If(ClsEnumerados.Instancia.Empresas.Find(Function(e) e.id = empresa_id)?.razonsocial, "") & " - " & nombre
            End Get
        End Property

        ' Vendedores y proveedores
        Private _lst_UsuarioSucursal As List(Of usuario_sucursal)
        ''' <summary>Los usuarios que trabajan en la sucursal.</summary>
        Public Property lst_UsuarioSucursal As List(Of usuario_sucursal)
            Get
                ' Queried once and cached, and the setter replaces the cached list.
                If _lst_UsuarioSucursal Is Nothing Then
                    _lst_UsuarioSucursal = ClsDatos.Lista(Of usuario_sucursal)("SELECT * FROM usuario_sucursal WHERE sucursal_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_UsuarioSucursal
            End Get
            Set(value As List(Of usuario_sucursal))
                _lst_UsuarioSucursal = value
            End Set
        End Property

        ''' <summary>La localidad de la sucursal (la de su entidad).</summary>
        Public ReadOnly Property Localidad As localidad
            Get
                ' Not cached: each read loads the entity from the database again and returns its
                ' Localidad.
                Dim ent As New entidad
                ent.FillByEntidad(entidad_id, ClsVariablesSesion.Instancia.getConn)
                Return ent.Localidad
            End Get
        End Property

        Private _Empresa As empresa
        Public ReadOnly Property Empresa As empresa
            Get
                ' Loaded once by empresa_id and kept. The property is read-only, so a later change
                ' to empresa_id is not picked up.
                If _Empresa Is Nothing Then
                    _Empresa = New empresa
                    _Empresa.FillByempresa(empresa_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Empresa
            End Get
        End Property
    End Class

End Namespace
