Imports MySql.Data.MySqlClient

Namespace Global.modEntities.Movil

    ''' <summary>Una venta (factura con saldo) en la base de la aplicacion movil, con su estado de cuotas.</summary>
    Public Class venta
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property cliente_id As Integer
        Public Property fecha As Date
        Public Property nro_factura As String = ""
        Public Property estado As String = ""
        Public Property forma_pago As String = ""
        ''' <summary>Las cuotas pagadas.</summary>
        Public Property cuota As Integer
        Public Property cuotas As Integer
        ''' <summary>El importe de una cuota.</summary>
        Public Property importe As Decimal
        ''' <summary>El ultimo cobro de una cuota.</summary>
        Public Property ultcuota As Date
        ''' <summary>La ultima liquidacion del banco.</summary>
        Public Property ultliq As Date
        Public Property vendedor As String = ""
        Public Property rpta_banco As String = ""
        Public Property actualizacion As DateTime
        ''' <summary>"U" a modificar, "D" a borrar.</summary>
        Public Property EstadoFila As String = ""

        ''' <summary>La ultima exportacion de ventas; Nothing si no hubo.</summary>
        Public Shared ReadOnly Property UltimaActualizacion As DateTime
            Get
                Dim f = ClsDatos.Escalar("SELECT MAX(actualizacion) FROM venta", BL.ClsVariablesSesion.Instancia.getConn)
                Return If(IsDBNull(f), Nothing, CDate(f))
            End Get
        End Property

        ''' <summary>Todas las ventas de la aplicacion.</summary>
        Public Shared ReadOnly Property FillList As List(Of venta)
            Get
                Return ClsDatos.Lista(Of venta)("SELECT * FROM venta ORDER BY id", BL.ClsVariablesSesion.Instancia.getConn)
            End Get
        End Property

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "venta", conn, trn)
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "venta", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("DELETE FROM venta WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
