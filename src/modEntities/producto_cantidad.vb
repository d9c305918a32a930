Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>La existencia de un producto que se cuenta por cantidad (no por unidades) en un deposito.</summary>
    Public Class producto_cantidad
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property deposito_id As Integer
        Public Property cantidad As Decimal

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "producto_cantidad", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "producto_cantidad", conn, trn)
        End Sub
    End Class

End Namespace
