Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A product of the catalogue; its units in stock are producto_stk rows.</summary>
    Public Class producto
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property cod_bar_proveedor As String = ""
        Public Property rubro_id As Integer
        Public Property marca_id As Integer
        Public Property es_producto_stk As Boolean
        Public Property es_combo As Boolean
        Public Property baja As Date
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "producto", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "producto", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("producto", id, conn, trn)
        End Sub

        Public Sub FillByproducto(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM producto WHERE id = @p0", conn, id)
        End Sub

        Public ReadOnly Property DescMarc As String
            Get
                Return descripcion
            End Get
        End Property

        ''' <summary>Code and description ("7790001 - LIBRO").</summary>
        Public ReadOnly Property vCodDesc As String
            Get
                Return cod_bar & " - " & descripcion
            End Get
        End Property

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                Return es_combo
            End Get
        End Property

        Public ReadOnly Property Rubro As rubro
            Get
                Return If(ClsEnumerados.Instancia.lst_Rubro.Find(Function(r) r.id = rubro_id), ClsDatos.PorId(Of rubro)("rubro", rubro_id))
            End Get
        End Property

        ''' <summary>
        ''' The products whose description has the text and whose code (own or supplier's) is the
        ''' code; empty filters do not filter; retired products are left out. The other filters
        ''' of the signature are not used here.
        ''' </summary>
        Public Shared Function FillListByFilter(conn As MySqlConnection, descripcion As String, cod_bar As String, ParamArray otros() As Object) As List(Of producto)
            Return ClsDatos.Lista(Of producto)("SELECT * FROM producto WHERE baja IS NULL AND (@p0 = '' OR descripcion LIKE CONCAT('%', @p0, '%'))" &
                                               " AND (@p1 = '' OR cod_bar = @p1 OR cod_bar_proveedor = @p1) ORDER BY descripcion", conn, If(descripcion, ""), If(cod_bar, "").Trim)
        End Function
    End Class

End Namespace
