Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>La comision que se paga por lo vendido de un producto (los combos).</summary>
    Public Class comision_producto
        Public Property id As Integer
        Public Property comision_id As Integer
        Public Property producto_id As Integer

        Private _Comision As comision
        ''' <summary>
        ''' The getter loads the comision only once, on first read, through the session connection.
        ''' The setter lets the caller supply one already loaded.
        ''' </summary>
        Public Property Comision As comision
            Get
                If _Comision Is Nothing Then
                    _Comision = New comision
                    ClsDatos.Llenar(_Comision, "SELECT * FROM comision WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, comision_id)
                End If
                Return _Comision
            End Get
            Set(value As comision)
                _Comision = value
            End Set
        End Property

        Public Shared Function FillList(conn As MySqlConnection) As List(Of comision_producto)
            ' Returns every row in the table, ordered by id, with each Comision loaded lazily.
            Return ClsDatos.Lista(Of comision_producto)("SELECT * FROM comision_producto ORDER BY id", conn)
        End Function
    End Class

End Namespace
