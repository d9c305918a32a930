Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A promotion: its validity and its lines (what it discounts, for whom).</summary>
    Public Class promocion
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property fecha_inicio As Date
        Public Property fecha_fin As Date
        Public Property empresa_id As Integer
        Public Property baja As Boolean
        Public Property EstadoFila As String = ""

        ''' <summary>
        ''' Stores the id from ClsDatos.Insertar in id and returns it, so a later InsertUpdate on
        ''' this object calls Update instead.
        ''' </summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "promocion", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "promocion", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 marks a promotion not yet saved; any other id is updated in place.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Private _lstPromocionLinea As List(Of promocion_linea)
        Public Property lstPromocionLinea As List(Of promocion_linea)
            Get
                ' Read by promocion_id once, on first access, then cached; assign Nothing to read
                ' again, since a list read while id is still 0 stays cached after Insert.
                If _lstPromocionLinea Is Nothing Then _lstPromocionLinea = ClsDatos.PorColumna(Of promocion_linea)("promocion_linea", "promocion_id", id)
                Return _lstPromocionLinea
            End Get
            Set(value As List(Of promocion_linea))
                _lstPromocionLinea = value
            End Set
        End Property

        ''' <summary>Las promociones vigentes de la empresa de la sesion, que se aplican por categoria de cliente.</summary>
        Public Shared Function FillListAplicableCliente_categoria(conn As MySqlConnection) As List(Of promocion)
            ' Filters only on baja and company: with session company 3, rows with empresa_id 0 or
            ' 3 come back, those with 5 do not.
            Return ClsDatos.Lista(Of promocion)("SELECT * FROM promocion WHERE NOT baja AND empresa_id IN (0, @p0) ORDER BY id", conn, ClsVariablesSesion.Instancia.Empresa.id)
        End Function
    End Class

End Namespace
