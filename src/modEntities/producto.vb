Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un producto del catalogo; cada unidad en stock es un producto_stk; es_combo marca los que se venden como conjunto.</summary>
    Public Class producto
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property marca_id As Integer
        Public Property rubro_id As Integer
        Public Property stockminimo As Integer
        Public Property es_combo As Boolean

        ''' <summary>La descripcion seguida de la marca, si tiene.</summary>
        Public ReadOnly Property DescMarc As String
            Get
                Return (descripcion & " " & CStr(If(ClsDatos.Escalar("SELECT descripcion FROM marca WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, marca_id), ""))).Trim
            End Get
        End Property

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                Return es_combo
            End Get
        End Property
    End Class

End Namespace
