Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Ties a credit/debit note's line to the invoice line it returns.</summary>
    Public Class cred_deb
        Public Property id As Integer
        Public Property factura_linea_id As Integer
        Public Property cred_deb_linea_id As Integer
        Public Property observaciones As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Stores the generated key on the object.
            id = ClsDatos.Insertar(Me, "cred_deb", conn, trn)
            Return id
        End Function

        Private _Factura_linea As factura_linea
        Public ReadOnly Property Factura_linea As factura_linea
            Get
                ' Loaded once by factura_linea_id on first read and never refreshed. There is no
                ' setter, so only the stored id decides which line is fetched.
                If _Factura_linea Is Nothing Then _Factura_linea = ClsDatos.PorId(Of factura_linea)("factura_linea", factura_linea_id)
                Return _Factura_linea
            End Get
        End Property
    End Class

End Namespace
