Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un registro de la actividad: que se hizo (su categoria), en que tabla y fila, quien y cuando.</summary>
    Public Class log
        Public Property id As Integer
        Public Property fechahora As DateTime
        Public Property log_categoria_id As Integer
        Public Property usuario_id As Integer
        Public Property tabla As String = ""
        Public Property clave As Integer
        Public Property log As String = ""
        Public Property EstadoFila As String = ""

        Public Sub New()
        End Sub

        Public Sub New(categoria As String, tabla As String, clave As Integer, texto As String)
            log_categoria_id = log_categoria.getLogCategoriaId(categoria)
            Me.tabla = tabla
            Me.clave = clave
            log = texto
        End Sub

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
                usuario_id = If(value Is Nothing, 0, value.id)
            End Set
        End Property

        ''' <summary>Inserta el registro, con la hora del servidor y el usuario de la sesion si no los tiene.</summary>
        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            If fechahora = Date.MinValue Then fechahora = ClsMain.FechaHora
            If usuario_id = 0 Then usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            id = ClsDatos.Insertar(Me, "log", conn, trn)
        End Sub
    End Class

End Namespace
