Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una cuenta del servicio de cobranza Cuenta Digital: su numero, la direccion de la pagina
    ''' de pagos (a la que se le agrega la fecha yyyyMMdd), la entidad del servicio y la cuenta
    ''' contable donde se acredita lo cobrado (su cuenta acobrar lleva las comisiones).
    ''' </summary>
    Public Class cuenta_digital
        Public Property id As Integer
        Public Property numero_cuenta As String = ""
        Public Property descripcion As String = ""
        Public Property url As String = ""
        Public Property entidad_id As Integer
        Public Property cuenta_id As Integer
        Public Property fecha_alta As Date
        ''' <summary>N nueva, U modificada, D a borrar.</summary>
        Public Property EstadoFila As String = ""

        Public ReadOnly Property v_Descripcion As String
            Get
                Return descripcion & " (" & numero_cuenta & ")"
            End Get
        End Property

        Private _Cuenta As cuenta
        Public ReadOnly Property Cuenta As cuenta
            Get
                If _Cuenta Is Nothing Then
                    _Cuenta = New cuenta
                    _Cuenta.FillBycuenta(cuenta_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cuenta
            End Get
        End Property

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "cuenta_digital", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "cuenta_digital", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            Using cmd = ClsDatos.Comando("DELETE FROM cuenta_digital WHERE id = @p0", conn, trn, {id})
                cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace
