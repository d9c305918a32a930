Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A stock movement of a unit: into (INGRESO) or out of (EGRESO) a depot, by a sale, a return, a transfer...</summary>
    Public Class movimiento
        Public Property id As Integer
        Public Property fechahora As DateTime
        Public Property movimiento_estado_id As Integer
        Public Property producto_stk_id As Integer
        Public Property deposito_id As Integer
        Public Property usuario_id As Integer
        Public Property factura_id As Integer
        Public Property remito_id As Integer
        Public Property prefactura_id As Integer
        Public Property propio As Boolean
        Public Property estado As String = ""
        Public Property EstadoFila As String = ""

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "movimiento", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("movimiento", id, conn, trn)
        End Sub

        Public Sub FillBymovimiento(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM movimiento WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>INGRESO or EGRESO, as read with the unit's movements.</summary>
        Public Property tipo_estado As String = ""

        '''<summary>Inserts it, with its kind's estado (INGRESO or EGRESO) where the kind has one.</summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            Dim tipo = CStr(If(ClsDatos.Escalar("SELECT tipo FROM movimiento_estado WHERE id = @p0", conn, movimiento_estado_id), ""))
            If tipo <> "" Then estado = tipo
            id = ClsDatos.Insertar(Me, "movimiento", conn, trn)
            Return id
        End Function

        Public Function Clone() As movimiento
            Return DirectCast(MemberwiseClone(), movimiento)
        End Function

        ''' <summary>Moves it one second later, so that it follows a movement made at the same time.</summary>
        Public Sub IncrementarSegundos(conn As MySqlConnection, trn As MySqlTransaction)
            fechahora = fechahora.AddSeconds(1)
            ClsDatos.Ejecutar("UPDATE movimiento SET fechahora = @p0 WHERE id = @p1", conn, trn, fechahora, id)
        End Sub

        Public ReadOnly Property Factura As factura
            Get
                Return ClsDatos.PorId(Of factura)("factura", factura_id)
            End Get
        End Property
    End Class

End Namespace
