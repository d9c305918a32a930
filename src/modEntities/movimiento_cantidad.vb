Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un movimiento de una cantidad de un producto en un deposito.</summary>
    Public Class movimiento_cantidad
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property deposito_id As Integer
        Public Property movimiento_estado_id As Integer
        Public Property cantidad As Decimal
        Public Property usuario_id As Integer
        Public Property fechahora As DateTime
        Public Property EstadoFila As String = ""

        ''' <summary>Inserta el movimiento; sin fechahora lleva la hora del servidor.</summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            If fechahora = DateTime.MinValue Then fechahora = CDate(ClsDatos.Comando("SELECT NOW()", conn, trn, {}).ExecuteScalar())
            id = ClsDatos.Insertar(Me, "movimiento_cantidad", conn, trn)
            Return id
        End Function
    End Class

End Namespace
