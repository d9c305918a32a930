Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>What brought the client (its source) and when.</summary>
    Public Class motivacion
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property fuente_id As Integer
        Public Property fecha_alta As Date
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeps the id that ClsDatos.Insertar returns and hands it back.
            id = ClsDatos.Insertar(Me, "motivacion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ' Writes the current values to the row that has this id.
            ClsDatos.Actualizar(Me, "motivacion", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' No delete is sent while id is 0.
            If id <> 0 Then ClsDatos.Borrar("motivacion", id, conn, trn)
        End Sub

        Private _Fuente As fuente
        Public Property Fuente As fuente
            Get
                ' Read by fuente_id on first use and cached.
                If _Fuente Is Nothing Then _Fuente = ClsDatos.PorId(Of fuente)("fuente", fuente_id)
                Return _Fuente
            End Get
            Set(value As fuente)
                ' Replaces only the cached object; fuente_id is left as it was, so saving keeps
                ' the old fuente_id.
                _Fuente = value
            End Set
        End Property

        Public ReadOnly Property vTipo As String
            Get
                ' Goes through Fuente, so its first read loads the source.
                Return Fuente.tipo
            End Get
        End Property

        Public ReadOnly Property NombreFuente As String
            Get
                ' Also goes through Fuente and its cached object.
                Return Fuente.nombre
            End Get
        End Property
    End Class

End Namespace
