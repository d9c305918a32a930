Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un producto del catalogo; cada unidad en stock es un producto_stk.</summary>
    Public Class producto
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property marca_id As Integer
        Public Property rubro_id As Integer
        Public Property stockminimo As Integer

        ''' <summary>La descripcion seguida de la marca, si tiene.</summary>
        Public ReadOnly Property DescMarc As String
            Get
                Return (descripcion & " " & CStr(If(ClsDatos.Escalar("SELECT descripcion FROM marca WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, marca_id), ""))).Trim
            End Get
        End Property
    End Class

End Namespace
