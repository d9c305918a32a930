Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A client's user of the web shop (symfony sfGuard): salted SHA1 password.</summary>
    Public Class sf_guard_user
        Public Property id As Integer
        Public Property cliente_id As Integer
        Public Property username As String = ""
        ''' <summary>
        ''' A new user defaults to sha1 and active.
        ''' </summary>
        Public Property algorithm As String = "sha1"
        Public Property salt As String = ""
        Public Property password As String = ""
        Public Property is_active As Boolean = True
        Public Property created_at As DateTime
        Public Property updated_at As DateTime
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "sf_guard_user", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "sf_guard_user", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' id 0 means not yet stored, so it is inserted; otherwise it is updated.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub FillByCliente(cliente_id As Integer, conn As MySqlConnection)
            ' When a client has several users, ORDER BY id with LIMIT 1 loads the one with the
            ' lowest id.
            ClsDatos.Llenar(Me, "SELECT * FROM sf_guard_user WHERE cliente_id = @p0 ORDER BY id LIMIT 1", conn, cliente_id)
        End Sub

        ''' <summary>The MD5 of the text, in lower-case hexadecimal.</summary>
        Public Function getMd5(texto As String) As String
            Using h = System.Security.Cryptography.MD5.Create()
                ' Hashes the UTF-8 bytes of the text, and Using disposes the hash object
                ' afterwards.
                Return Hex(h.ComputeHash(System.Text.Encoding.UTF8.GetBytes(texto)))
            End Using
        End Function

        ''' <summary>The SHA1 of the text, in lower-case hexadecimal.</summary>
        Public Function getSha1(texto As String) As String
            Using h = System.Security.Cryptography.SHA1.Create()
                ' Same as getMd5 but with SHA1, giving 20 bytes, which is 40 hex characters.
                Return Hex(h.ComputeHash(System.Text.Encoding.UTF8.GetBytes(texto)))
            End Using
        End Function

        Private Shared Function Hex(bytes As Byte()) As String
            ' "x2" writes two lower-case digits per byte, zero-padded: byte 10 becomes "0a". A
            ' 16-byte MD5 therefore gives 32 characters.
            Return String.Concat(bytes.Select(Function(b) b.ToString("x2")))
        End Function
    End Class

End Namespace
