Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una categoria de un cliente.</summary>
    Public Class cliente_cliente_cat
        ''' <summary>
        ''' Row key: 0 until Insert stores the id that ClsDatos.Insertar returns.
        ''' </summary>
        Public Property id As Integer
        Public Property cliente_id As Integer
        Public Property cliente_categoria_id As Integer?

        ''' <summary>
        ''' Cache for Cliente_categoria. It is filled on first read and never refreshed, so changing
        ''' cliente_categoria_id afterwards leaves the old category here.
        ''' </summary>
        Private _Cliente_categoria As cliente_categoria
        Public ReadOnly Property Cliente_categoria As cliente_categoria
            Get
                ' Reads the category row from the database through the session connection, at most
                ' once per instance. vCategoria instead searches the list held by ClsEnumerados
                ' each time it is read.
                If _Cliente_categoria Is Nothing Then
                    _Cliente_categoria = New cliente_categoria
                    _Cliente_categoria.FillBycliente_categoria(cliente_categoria_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cliente_categoria
            End Get
        End Property

        Public Shared Function FillListByClienteIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of cliente_cliente_cat)
            ' An empty id list returns an empty list without querying, because "IN ()" is not
            ' valid SQL in MySQL.
            If ids.Count = 0 Then Return New List(Of cliente_cliente_cat)
            ' Builds one placeholder per id, in the same order as the values passed. For ids {5,
            ' 9} the SQL reads "cliente_id IN (@p0, @p1)" and the values are 5 and 9. Rows come
            ' back ordered by id.
            Return ClsDatos.Lista(Of cliente_cliente_cat)("SELECT * FROM cliente_cliente_cat WHERE cliente_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                          conn, ids.Cast(Of Object).ToArray)
        End Function

        Public Property EstadoFila As String = ""

        ''' <summary>La entidad del cliente (el id de un cliente es el de su entidad).</summary>
        Public Property entidad_id As Integer
            Get
                Return cliente_id
            End Get
            Set(value As Integer)
                cliente_id = value
            End Set
        End Property

        Public Shared Function FillListByCliente(cliente_id As Integer, conn As MySqlConnection) As List(Of cliente_cliente_cat)
            ' Wraps the single id in a list and reuses the multi-client query, so the result has
            ' the same id ordering.
            Return FillListByClienteIds(New List(Of Integer) From {cliente_id}, conn)
        End Function

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "cliente_cliente_cat", conn, trn)
            Return id
        End Function

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Borrar("cliente_cliente_cat", id, conn, trn)
        End Sub


        Public ReadOnly Property vCategoria As cliente_categoria
            Get
                ' Searches the in-memory category list and does not touch the database. It returns
                ' Nothing when no cached category has that id.
                Return ClsEnumerados.Instancia.lstClienteCategoria.Find(Function(c) c.id = cliente_categoria_id)
            End Get
        End Property
    End Class

End Namespace
