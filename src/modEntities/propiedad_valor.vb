Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un valor de una propiedad (rojo, XL...) y su codigo para el codigo de barras.</summary>
    Public Class propiedad_valor
        Public Property id As Integer
        Public Property propiedad_id As Integer
        Public Property nombre As String = ""
        Public Property codigo As String = ""
        Public Property EstadoFila As String = ""

        Private _Propiedad As propiedad
        Public ReadOnly Property Propiedad As propiedad
            Get
                ' Loaded on first read through the session connection and then cached. If no
                ' propiedad has that propiedad_id, an empty one is kept, so v_PropiedadNombre
                ' returns an empty name instead of failing.
                If _Propiedad Is Nothing Then _Propiedad = If(ClsDatos.Lista(Of propiedad)("SELECT * FROM propiedad WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, propiedad_id).FirstOrDefault, New propiedad)
                Return _Propiedad
            End Get
        End Property

        Public ReadOnly Property v_PropiedadNombre As String
            Get
                Return Propiedad.nombre
            End Get
        End Property

        ''' <summary>Inserta el valor con su id, si ya lo tiene.</summary>
        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            ' NULLIF turns an id of 0 into NULL, so the database assigns the next id. A nonzero
            ' id, such as one taken from propiedad.LastIDPropiedadValor, is stored as given.
            ' EstadoFila is not written.
            ClsDatos.Comando("INSERT INTO propiedad_valor (id, propiedad_id, nombre, codigo) VALUES (NULLIF(@p0, 0), @p1, @p2, @p3)", conn, trn, {id, propiedad_id, nombre, codigo}).ExecuteNonQuery()
            ' The id is read back only when the database chose it. The read uses the same
            ' connection and transaction, so LAST_INSERT_ID returns the id of the insert above.
            If id = 0 Then id = CInt(ClsDatos.Comando("SELECT LAST_INSERT_ID()", conn, trn, {}).ExecuteScalar())
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "propiedad_valor", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("DELETE FROM propiedad_valor WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
