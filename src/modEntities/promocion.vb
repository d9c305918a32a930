Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una promocion: sus lineas descuentan un importe a productos.</summary>
    Public Class promocion
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property empresa_id As Integer
        Public Property baja As Boolean

        Private _lstPromocionLinea As List(Of promocion_linea)
        Public ReadOnly Property lstPromocionLinea As List(Of promocion_linea)
            Get
                If _lstPromocionLinea Is Nothing Then _lstPromocionLinea = ClsDatos.Lista(Of promocion_linea)("SELECT * FROM promocion_linea WHERE promocion_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                Return _lstPromocionLinea
            End Get
        End Property

        ''' <summary>Las promociones vigentes de la empresa de la sesion, que se aplican por categoria de cliente.</summary>
        Public Shared Function FillListAplicableCliente_categoria(conn As MySqlConnection) As List(Of promocion)
            Return ClsDatos.Lista(Of promocion)("SELECT * FROM promocion WHERE NOT baja AND empresa_id IN (0, @p0) ORDER BY id", conn, ClsVariablesSesion.Instancia.Empresa.id)
        End Function

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then id = ClsDatos.Insertar(Me, "promocion", conn, trn) Else ClsDatos.Actualizar(Me, "promocion", conn, trn)
        End Sub
    End Class

End Namespace
