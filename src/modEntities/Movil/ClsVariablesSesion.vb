Imports MySql.Data.MySqlClient

Namespace Global.modEntities.Movil.BL

    ''' <summary>
    ''' La sesion de la base de la aplicacion movil (otra base MariaDB): su servidor, nombre,
    ''' usuario y clave, la conexion abierta con ellos y la transaccion en curso.
    ''' </summary>
    Public Class ClsVariablesSesion

        Public Shared Property DbDomain As String
        Public Shared Property DbName As String
        Public Shared Property DbUser As String
        Public Shared Property DbPass As String

        Private Shared _Instancia As ClsVariablesSesion
        ''' <summary>La sesion, conectada al crearse con los datos de ese momento.</summary>
        Public Shared Property Instancia As ClsVariablesSesion
            Get
                If _Instancia Is Nothing Then _Instancia = New ClsVariablesSesion
                Return _Instancia
            End Get
            Set(value As ClsVariablesSesion)
                _Instancia = value
            End Set
        End Property

        Private ReadOnly _conn As MySqlConnection
        Private _trn As MySqlTransaction

        Public Sub New()
            _conn = New MySqlConnection(New MySqlConnectionStringBuilder With {.Server = DbDomain, .Database = DbName, .UserID = DbUser, .Password = DbPass, .CharacterSet = "utf8mb4"}.ConnectionString)
            _conn.Open()
        End Sub

        Public ReadOnly Property getConn As MySqlConnection
            Get
                If _conn.State <> ConnectionState.Open Then
                    _conn.Close()
                    _conn.Open()
                End If
                Return _conn
            End Get
        End Property

        Public ReadOnly Property getTrn As MySqlTransaction
            Get
                Return _trn
            End Get
        End Property

        Public Sub IniciarTrn()
            _trn = getConn.BeginTransaction()
        End Sub

    End Class

End Namespace
