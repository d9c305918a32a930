Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una cuenta contable; su id es su codigo (11410001...). madre_id agrupa las cuentas
    ''' hijas; cta_cte es la cuenta corriente en que se llevan sus cuotas (la propia, en una
    ''' cuenta corriente).
    ''' </summary>
    Public Class cuenta
        Public Property id As Integer
        Public Property codigo As String = ""
        Public Property descripcion As String = ""
        Public Property madre_id As Integer
        Public Property cta_cte As Integer
        Public Property moneda_id As Integer

        Public Sub FillBycuenta(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM cuenta WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>La cuenta de ingreso donde se acredita lo que se carga a los clientes en esta.</summary>
        Public Property ingreso As Integer
        ''' <summary>La cuenta a cobrar que corresponde a esta (la de un impuesto, la de las comisiones).</summary>
        Public Property acobrar As Integer
    End Class

End Namespace
