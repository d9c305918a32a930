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

End Module
