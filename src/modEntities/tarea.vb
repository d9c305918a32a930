Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A task for a user about an entity, tied to a communication line.</summary>
    Public Class tarea
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property comunicacion_linea_id As Integer
        Public Property tarea_categoria_id As Integer
        Public Property fecha_hora As DateTime
        Public Property fecha_hora_tarea As DateTime
        Public Property fecha_hora_fin As DateTime
        Public Property telefono_contacto As String = ""
        Public Property descripcion As String = ""
        Public Property usuario_id_registro As Integer
        Public Property usuario_id_responsable As Integer
        Public Property estado As String = ""
        Public Property EstadoFila As String = ""

        ''' <summary>
        ''' Stores the new id on the instance and returns it, inside the caller's transaction.
        ''' </summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "tarea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "tarea", conn, trn)
        End Sub

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                ' Fetched by entidad_id on first read and kept. The setter lets a caller supply an
                ' already-loaded entity.
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Private _Comunicacion_linea As comunicacion_linea
        Public Property Comunicacion_linea As comunicacion_linea
            Get
                ' Same lazy pattern, keyed by comunicacion_linea_id.
                If _Comunicacion_linea Is Nothing Then _Comunicacion_linea = ClsDatos.PorId(Of comunicacion_linea)("comunicacion_linea", comunicacion_linea_id)
                Return _Comunicacion_linea
            End Get
            Set(value As comunicacion_linea)
                _Comunicacion_linea = value
            End Set
        End Property
    End Class

End Namespace
