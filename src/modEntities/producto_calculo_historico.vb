Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un importe de un componente del precio que fue reemplazado, con la hora del cambio.</summary>
    Public Class producto_calculo_historico
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property tipo_producto_calculo_id As Integer
        Public Property empresa_id As Integer
        Public Property importe As Decimal
        Public Property fechahora As DateTime

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "producto_calculo_historico", conn, trn)
            Return id
        End Function
    End Class

End Namespace
