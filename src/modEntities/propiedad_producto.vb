Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>El valor de una propiedad que tiene un producto.</summary>
    Public Class propiedad_producto
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property propiedad_valor_id As Integer

        Private _Propiedad_valor As propiedad_valor
        Public ReadOnly Property Propiedad_valor As propiedad_valor
            Get
                ' Loaded on first read through the session connection and then kept. If no row has
                ' that propiedad_valor_id, an empty propiedad_valor is cached instead, so
                ' vNombreProp and valor return its empty defaults rather than failing on Nothing.
                If _Propiedad_valor Is Nothing Then _Propiedad_valor = If(ClsDatos.Lista(Of propiedad_valor)("SELECT * FROM propiedad_valor WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, propiedad_valor_id).FirstOrDefault, New propiedad_valor)
                Return _Propiedad_valor
            End Get
        End Property

        Public ReadOnly Property vNombreProp As String
            Get
                Return Propiedad_valor.v_PropiedadNombre
            End Get
        End Property

        Public ReadOnly Property valor As String
            Get
                Return Propiedad_valor.nombre
            End Get
        End Property

        Public Shared Function FillListByProductoIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of propiedad_producto)
            ' An empty list returns early with no query, since MySQL rejects an IN clause with
            ' nothing inside it.
            If ids.Count = 0 Then Return New List(Of propiedad_producto)
            ' Builds one placeholder per id, named by its position. For ids {7, 9} the clause
            ' reads IN (@p0, @p1), and 7 and 9 are passed as the values in that order.
            Return ClsDatos.Lista(Of propiedad_producto)("SELECT * FROM propiedad_producto WHERE producto_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                         conn, ids.Cast(Of Object).ToArray)
        End Function

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the row is not stored yet, so the row is inserted and the new id is
            ' kept. Any later call updates that row instead.
            If id = 0 Then id = ClsDatos.Insertar(Me, "propiedad_producto", conn, trn) Else ClsDatos.Actualizar(Me, "propiedad_producto", conn, trn)
        End Sub

        ''' <summary>Con id borra esta fila; sin id, todos los valores del producto.</summary>
        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' The IF picks the filter inside SQL. With id 12, only row 12 is deleted. With id 0
            ' and producto_id 5, every value of product 5 is deleted.
            ClsDatos.Comando("DELETE FROM propiedad_producto WHERE IF(@p0 > 0, id = @p0, producto_id = @p1)", conn, trn, {id, producto_id}).ExecuteNonQuery()
            ' Resetting id to 0 makes a later InsertUpdate insert the row again instead of
            ' updating a row that no longer exists.
            id = 0
        End Sub
    End Class

End Namespace
