Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A line (a contact) of a communication: who, when, why and what was said.</summary>
    Public Class comunicacion_linea
        Public Property id As Integer
        Public Property comunicacion_id As Integer
        Public Property entidad_id As Integer
        Public Property usuario_id As Integer
        Public Property motivo_id As Integer
        Public Property fechahora As DateTime
        Public Property observaciones As String = ""
        Public Property valoracion As String = ""
        Public Property respuesta_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Stores the generated key. lst_Tarea queries by this id, so it finds nothing while
            ' the id is still 0.
            id = ClsDatos.Insertar(Me, "comunicacion_linea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "comunicacion_linea", conn, trn)
        End Sub

        Private _Comunicacion As comunicacion
        Public Property Comunicacion As comunicacion
            Get
                ' Loaded on first read by comunicacion_id and kept. The setter can supply the
                ' parent already in memory, avoiding the query.
                If _Comunicacion Is Nothing Then _Comunicacion = ClsDatos.PorId(Of comunicacion)("comunicacion", comunicacion_id)
                Return _Comunicacion
            End Get
            Set(value As comunicacion)
                _Comunicacion = value
            End Set
        End Property

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                ' Loaded on first read and kept, even if entidad_id changes later.
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                ' Loaded on first read and kept. comunicacion.vIniciadaPor reads ApeyNom from it
                ' for the first line.
                If _Usuario Is Nothing Then _Usuario = ClsDatos.PorId(Of usuario)("usuario", usuario_id)
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
            End Set
        End Property

        Private _lst_Tarea As List(Of tarea)
        Public Property lst_Tarea As List(Of tarea)
            Get
                ' Loaded once, selecting tasks whose comunicacion_linea_id equals this line's id.
                ' The setter replaces the cached list.
                If _lst_Tarea Is Nothing Then _lst_Tarea = ClsDatos.PorColumna(Of tarea)("tarea", "comunicacion_linea_id", id)
                Return _lst_Tarea
            End Get
            Set(value As List(Of tarea))
                _lst_Tarea = value
            End Set
        End Property

        Public ReadOnly Property Motivo As motivo
            Get
                ' Not cached: each read queries the motivo again.
                Return ClsDatos.PorId(Of motivo)("motivo", motivo_id)
            End Get
        End Property
    End Class

End Namespace
