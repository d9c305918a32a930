Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un punto de venta de una sucursal: su numero en los comprobantes.</summary>
    Public Class pto_vta
        Public Property id As Integer
        Public Property nro As Integer
        Public Property sucursal_id As Integer
        Public Property conciliado As Boolean
    End Class

End Namespace
