Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A communication with an entity (a sale, a claim...), made of lines.</summary>
    Public Class comunicacion
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property comunicacion_cat_id As Integer
        Public Property comunicacion_estado_id As Integer
        Public Property fecha_hora As DateTime
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Stores the generated key. lst_ComunicacionLinea queries lines by this id, so it is 0
            ' until the insert runs.
            id = ClsDatos.Insertar(Me, "comunicacion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "comunicacion", conn, trn)
        End Sub

        Private _Entidad As entidad
        ''' <summary>
        ''' Loaded on first read and kept. Later changes to entidad_id do not reload it unless the
        ''' setter is used.
        ''' </summary>
        Public Property Entidad As entidad
            Get
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Private _Comunicacion_cat As comunicacion_cat
        Public Property Comunicacion_cat As comunicacion_cat
            Get
                ' AndAlso binds tighter than OrElse. The cache is reloaded when it is empty, or
                ' when its id differs and comunicacion_cat_id is positive. Example: cached id 3
                ' and comunicacion_cat_id 5 reloads; comunicacion_cat_id 0 keeps category 3.
                If _Comunicacion_cat Is Nothing OrElse _Comunicacion_cat.id <> comunicacion_cat_id AndAlso comunicacion_cat_id > 0 Then _Comunicacion_cat = ClsDatos.PorId(Of comunicacion_cat)("comunicacion_cat", comunicacion_cat_id)
                Return _Comunicacion_cat
            End Get
            Set(value As comunicacion_cat)
                _Comunicacion_cat = value
            End Set
        End Property

        Private _lst_ComunicacionLinea As List(Of comunicacion_linea)
        Public Property lst_ComunicacionLinea As List(Of comunicacion_linea)
            Get
                ' Loaded once by comunicacion_id. Assigning the list with the setter replaces it,
                ' and later reads return that list without querying.
                If _lst_ComunicacionLinea Is Nothing Then _lst_ComunicacionLinea = ClsDatos.PorColumna(Of comunicacion_linea)("comunicacion_linea", "comunicacion_id", id)
                Return _lst_ComunicacionLinea
            End Get
            Set(value As List(Of comunicacion_linea))
                _lst_ComunicacionLinea = value
            End Set
        End Property

        Public ReadOnly Property Comunicacion_estado As comunicacion_estado
            Get
                ' Not cached: each read queries the state again, including every read of vEstado.
                Return ClsDatos.PorId(Of comunicacion_estado)("comunicacion_estado", comunicacion_estado_id)
            End Get
        End Property

        ''' <summary>Who started it: the user of its first line.</summary>
        Public ReadOnly Property vIniciadaPor As String
            Get
                ' The line with the lowest id is taken as the first one entered. With no lines the
                ' result is the empty string.
                Dim l = lst_ComunicacionLinea.OrderBy(Function(x) x.id).FirstOrDefault
                Return If(l Is Nothing, "", l.Usuario.ApeyNom)
            End Get
        End Property

        Public ReadOnly Property vCategoria As String
            Get
                ' Goes through the Comunicacion_cat getter, so it may reload the category, and
                ' returns its nombre through descripcion.
                Return Comunicacion_cat.descripcion
            End Get
        End Property

        Public ReadOnly Property vEstado As String
            Get
                Return Comunicacion_estado.nombre
            End Get
        End Property
    End Class

End Namespace
