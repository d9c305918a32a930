Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un rubro de productos; rubro_padre_id lo cuelga de otro (0 = rubro raiz).</summary>
    Public Class rubro
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property rubro_padre_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "rubro", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "rubro", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the row was never inserted, so nothing is deleted.
            If id <> 0 Then ClsDatos.Borrar("rubro", id, conn, trn)
        End Sub

        ''' <summary>The category with its path in the tree, for lists ("A -> B").</summary>
        Public Property DescripcionModif As String = ""

        Public ReadOnly Property Rubro_padre As rubro
            Get
                ' Tries the cached list first and falls back to a lookup by id. The result is not
                ' cached, so each read repeats this.
                Return If(ClsEnumerados.Instancia.lst_Rubro.Find(Function(r) r.id = rubro_padre_id), ClsDatos.PorId(Of rubro)("rubro", rubro_padre_id))
            End Get
        End Property

        ''' <summary>Its children, their children, and so on.</summary>
        Public ReadOnly Property v_lst_Hijos As List(Of rubro)
            Get
                ' The r.id <> id check keeps a row that names itself as parent from recursing
                ' forever. Direct children come first, then each child's descendants: for A(1)
                ' with B(2), C(3) and D(4) under B, the result is [B, C, D].
                Dim hijos = ClsEnumerados.Instancia.lst_Rubro.FindAll(Function(r) r.rubro_padre_id = id AndAlso r.id <> id)
                Return hijos.Concat(hijos.SelectMany(Function(h) h.v_lst_Hijos)).ToList
            End Get
        End Property

        ''' <summary>Los padres del rubro, desde la raiz.</summary>
        Public ReadOnly Property RubrosPadres As List(Of rubro)
            Get
                Dim lst As New List(Of rubro)
                Dim r = Me
                ' Each parent is inserted at the front, so the root ends up first: C under B under
                ' A gives [A, B]. The 50 cap ends the loop if a parent chain loops back.
                While r.rubro_padre_id > 0 AndAlso lst.Count < 50
                    r = r.Rubro_padre
                    lst.Insert(0, r)
                End While
                Return lst
            End Get
        End Property

        ''' <summary>Los ids del rubro y de todos sus descendientes ("4,7,9").</summary>
        Public ReadOnly Property v_lstIdRubroHijos As String
            Get
                ' Order is depth-first: the id, then each child's own string, so the example above
                ' gives "1,2,4,3".
                Return String.Join(",", {id.ToString}.Concat(v_lst_Hijos.Select(Function(h) h.v_lstIdRubroHijos)))
            End Get
        End Property

        Private _lst_Propiedad As List(Of propiedad)
        Public Property lst_Propiedad As List(Of propiedad)
            Get
                ' Loaded once by rubro_id, sorted by orden then id, and cached until reassigned.
                If _lst_Propiedad Is Nothing Then _lst_Propiedad = ClsDatos.Lista(Of propiedad)("SELECT * FROM propiedad WHERE rubro_id = @p0 ORDER BY orden, id", ClsVariablesSesion.Instancia.getConn, id)
                Return _lst_Propiedad
            End Get
            Set(value As List(Of propiedad))
                _lst_Propiedad = value
            End Set
        End Property
    End Class

End Namespace
