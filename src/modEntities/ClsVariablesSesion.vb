Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' La sesion del programa: una conexion a la base, la transaccion en curso y el usuario,
    ''' la sucursal y la empresa que indica la configuracion (My.Settings).
    ''' </summary>
    Public Class ClsVariablesSesion

        Private Shared _Instancia As ClsVariablesSesion
        Public Shared Property Instancia As ClsVariablesSesion
            Get
                If _Instancia Is Nothing Then _Instancia = New ClsVariablesSesion
                Return _Instancia
            End Get
            Set(value As ClsVariablesSesion)
                _Instancia = value
            End Set
        End Property

        Private _conn As MySqlConnection
        Private _trn As MySqlTransaction

        Public Sub New()
            _conn = New MySqlConnection(Global.base.My.Settings.ConnectionString)
            _conn.Open()
            Usuario = New usuario
            Usuario.FillByusuario(Global.base.My.Settings.UsuarioId, _conn)
            Sucursal = New sucursal
            Sucursal.FillBysucursal(Global.base.My.Settings.SucursalId, _conn)
            Empresa = New empresa
            Empresa.FillByempresa(Sucursal.empresa_id, _conn)
        End Sub

        Public Property Usuario As usuario
        Public Property Sucursal As sucursal
        Public Property Empresa As empresa

        ''' <summary>La conexion de la sesion, abierta de nuevo si se cerro.</summary>
        Public ReadOnly Property getConn As MySqlConnection
            Get
                If _conn.State <> ConnectionState.Open Then
                    _conn.Close()
                    _conn.Open()
                End If
                Return _conn
            End Get
        End Property

        ''' <summary>La ultima transaccion iniciada con IniciarTrn.</summary>
        Public ReadOnly Property getTrn As MySqlTransaction
            Get
                Return _trn
            End Get
        End Property

        Public Sub IniciarTrn()
            _trn = getConn.BeginTransaction()
        End Sub

        ''' <summary>Fecha y hora del servidor de base de datos.</summary>
        Public ReadOnly Property FechaHora As DateTime
            Get
                Using cmd As New MySqlCommand("SELECT NOW()", getConn)
                    Return CDate(cmd.ExecuteScalar())
                End Using
            End Get
        End Property

        Public ReadOnly Property FechaHoy As Date
            Get
                Return FechaHora.Date
            End Get
        End Property

    End Class

End Namespace
