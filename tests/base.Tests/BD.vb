Imports modEntities

''' <summary>
''' Points the program's session at the tests' database (made fresh by test.sh) and gives the
''' tests a plain way to read it.
''' </summary>
Public Module BD

    Public ReadOnly Property Cadena As String
        Get
            Return "server=127.0.0.1;port=3306;database=" & If(Environment.GetEnvironmentVariable("ENTERPRISE_TEST_DB"), "enterprise_test") &
                   ";user id=enterprise;password=enterprise;charset=utf8mb4"
        End Get
    End Property

    ''' <summary>The session as the program makes it, from Global.base.My.Settings.</summary>
    Public Sub Iniciar()
        If Global.base.My.Settings.ConnectionString <> Cadena Then
            Global.base.My.Settings.ConnectionString = Cadena
            Global.base.My.Settings.UsuarioId = 1
            Global.base.My.Settings.SucursalId = 1
            ClsVariablesSesion.Instancia = Nothing
        End If
    End Sub

    Public Function Escalar(sql As String, ParamArray valores() As Object) As Object
        Using conn As New MySqlConnection(Cadena)
            conn.Open()
            Using cmd As New MySqlCommand(sql, conn)
                For i = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valores(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A new member who bought on the agreement account (invoice "0009-dni", paid with the
    ''' agreement's payment method): n monthly instalments of importe from 2026-10-10.
    ''' </summary>
    Public Function ClienteConCuotas(dni As String, cuenta As Integer, cuotas As Integer, importe As Decimal) As Integer
        Dim id = CInt(Escalar("INSERT INTO entidad (apellido, nombre, nro_documento) VALUES ('SOCIO', @p0, @p0); SELECT LAST_INSERT_ID()", dni))
        Escalar("INSERT INTO cliente (entidad_id) VALUES (@p0)", id)
        Dim factura = Escalar("INSERT INTO factura (nro_factura, tipo, fecha, entidad_id, usuario_id, sucursal_id) VALUES (@p0, 'B', '2026-10-01', @p1, 1, 1); SELECT LAST_INSERT_ID()", "0009-" & dni, id)
        Escalar("INSERT INTO pago (factura_id, forma_pago_id, importe) VALUES (@p0, @p1, @p2)", factura, cuenta, cuotas * importe)
        For c = 1 To cuotas
            Escalar("INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, debe, comprobante, cuota, cuotas, vencimiento, sucursal_id, forma_pago_id) " &
                    "VALUES (1, @p0, @p1, @p2, @p3, @p4, @p5, @p6, 1, @p1)", id, cuenta, importe, "0009-" & dni, c, cuotas, New Date(2026, 10, 10).AddMonths(c - 1))
        Next
        Return id
    End Function

End Module
