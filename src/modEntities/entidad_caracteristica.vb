Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A characteristic ticked for an entity.</summary>
    Public Class entidad_caracteristica
        ''' <summary>
        ''' Zero marks a row that is not stored yet: InsertUpdate inserts it, and Delete skips it.
        ''' </summary>
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property caracteristica_id As Integer
        Public Property valor As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeps the key that ClsDatos.Insertar returns, so later InsertUpdate or Delete calls
            ' act on the stored row.
            id = ClsDatos.Insertar(Me, "entidad_caracteristica", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "entidad_caracteristica", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' With id 0 there is no row, so nothing is sent to the database.
            If id <> 0 Then ClsDatos.Borrar("entidad_caracteristica", id, conn, trn)
        End Sub

        Private _Caracteristica As caracteristica
        Public Property Caracteristica As caracteristica
            Get
                ' Read by caracteristica_id on first use and then kept. Changing caracteristica_id
                ' later does not reload it, so assign the property (or Nothing) to refresh it.
                If _Caracteristica Is Nothing Then _Caracteristica = ClsDatos.PorId(Of caracteristica)("caracteristica", caracteristica_id)
                Return _Caracteristica
            End Get
            Set(value As caracteristica)
                _Caracteristica = value
            End Set
        End Property

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                ' Same lazy rule as Caracteristica: read once by entidad_id and kept until the
                ' property is assigned.
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property
    End Class

End Namespace
