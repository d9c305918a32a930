Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un tipo de retención impositiva que un cliente puede aplicar al pagar.</summary>
    Public Class retencion
        Public Property id As Integer
        Public Property nombre As String = ""

        Public Shared Function FillList(conn As MySqlConnection) As List(Of retencion)
            Return ClsDatos.Lista(Of retencion)("SELECT * FROM retencion ORDER BY nombre", conn)
        End Function
    End Class

End Namespace
