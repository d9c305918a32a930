Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class caracteristica
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "caracteristica", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "caracteristica", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("caracteristica", id, conn, trn)
        End Sub

        Public Sub FillBycaracteristica(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM caracteristica WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>El tipo de la característica ("DIAGNOSTICO", "CLIENTE.HOBBIES", "DOCUMENTO CLIENTE"...).</summary>
        Public Property tipo As String = ""

        ''' <summary>El prefijo del tipo hasta su primer punto, con el punto ("CLIENTE." de "CLIENTE.HOBBIES"); vacío si no tiene.</summary>
        Public ReadOnly Property vPrefijoTipo As String
            Get
                Dim i = tipo.IndexOf("."c)
                Return If(i < 0, "", tipo.Substring(0, i + 1))
            End Get
        End Property
    End Class

End Namespace
