Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A line of a repair order, with the communication it came from.</summary>
    Public Class orden_linea
        Public Property id As Integer
        Public Property orden_id As Integer
        Public Property comunicacion_linea_id As Integer
        Public Property descripcion As String = ""
        Public Property precio As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "orden_linea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "orden_linea", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("orden_linea", id, conn, trn)
        End Sub

        Public Sub FillByorden_linea(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM orden_linea WHERE id = @p0", conn, id)
        End Sub

        Private _Comunicacion_Linea As comunicacion_linea
        Public Property Comunicacion_Linea As comunicacion_linea
            Get
                If _Comunicacion_Linea Is Nothing Then _Comunicacion_Linea = ClsDatos.PorId(Of comunicacion_linea)("comunicacion_linea", comunicacion_linea_id)
                Return _Comunicacion_Linea
            End Get
            Set(value As comunicacion_linea)
                _Comunicacion_Linea = value
            End Set
        End Property
    End Class

End Namespace
