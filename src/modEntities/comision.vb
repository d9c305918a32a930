Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una regla de comision de los vendedores: el porcentaje que se paga en un periodo (SEMANAL...).</summary>
    Public Class comision
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property periodo As String = ""
        Public Property porcentaje As Decimal

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "comision", conn, trn)
        End Sub
    End Class

End Namespace
