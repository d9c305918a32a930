Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un deposito de una sucursal (tambien un movil, por su nro_deposito).</summary>
    Public Class deposito
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property nro_deposito As Integer
        Public Property sucursal_id As Integer
        Public Property tipo As String = ""
    End Class

End Namespace
