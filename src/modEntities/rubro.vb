Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un rubro de productos; rubro_padre_id lo cuelga de otro (0 = rubro raiz).</summary>
    Public Class rubro
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property rubro_padre_id As Integer
    End Class

End Namespace
