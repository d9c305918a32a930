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
            id = ClsDatos.Insertar(Me, "comunicacion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "comunicacion", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("comunicacion", id, conn, trn)
        End Sub

        Public Sub FillBycomunicacion(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM comunicacion WHERE id = @p0", conn, id)
        End Sub

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Public ReadOnly Property Comunicacion_cat As comunicacion_cat
            Get
                Return ClsDatos.PorId(Of comunicacion_cat)("comunicacion_cat", comunicacion_cat_id)
            End Get
        End Property

        Private _lst_ComunicacionLinea As List(Of comunicacion_linea)
        Public Property lst_ComunicacionLinea As List(Of comunicacion_linea)
            Get
                If _lst_ComunicacionLinea Is Nothing Then _lst_ComunicacionLinea = ClsDatos.PorColumna(Of comunicacion_linea)("comunicacion_linea", "comunicacion_id", id)
                Return _lst_ComunicacionLinea
            End Get
            Set(value As List(Of comunicacion_linea))
                _lst_ComunicacionLinea = value
            End Set
        End Property
    End Class

End Namespace
