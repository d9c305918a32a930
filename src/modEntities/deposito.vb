Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A depot of a branch; tipo RESERVADO keeps what is sold and not yet delivered.</summary>
    Public Class deposito
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property nro_deposito As Integer
        Public Property sucursal_id As Integer
        Public Property sector_id As Integer
        Public Property tipo As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "deposito", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "deposito", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("deposito", id, conn, trn)
        End Sub

        Public Sub FillBydeposito(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM deposito WHERE id = @p0", conn, id)
        End Sub

        ' Issue 11: stock.
        Public Property descripcion As String = ""

        ' Issue 13: el sector (y por él la sucursal) del depósito.
        Public ReadOnly Property Sector As sector
            Get
                Return ClsDatos.PorId(Of sector)("sector", sector_id)
            End Get
        End Property

        ' Issue 13: el depósito en los combos de la venta.
        ''' <summary>El número y el nombre del depósito ("1 - DEPOSITO CENTRAL").</summary>
        Public ReadOnly Property v_NombreDesc As String
            Get
                Return nro_deposito & " - " & nombre
            End Get
        End Property
    End Class

End Namespace
