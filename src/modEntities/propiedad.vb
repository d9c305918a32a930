Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Una propiedad de los productos de un rubro (color, talle...): de tipo SELECCION, MULTIPLE u
    ''' otro; pertenece al PRODUCTO o a cada unidad (PRODUCTO_STK); si codifica, entra en el codigo
    ''' de barras en su orden.
    ''' </summary>
    Public Class propiedad
        Public Property id As Integer
        Public Property rubro_id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property pertenece As String = ""
        Public Property codifica As Boolean
        Public Property orden As Integer
        Public Property EstadoFila As String = ""

        Private _lst_PropiedadValor As List(Of propiedad_valor)
        Public ReadOnly Property lst_PropiedadValor As List(Of propiedad_valor)
            Get
                If _lst_PropiedadValor Is Nothing Then _lst_PropiedadValor = ClsDatos.Lista(Of propiedad_valor)("SELECT * FROM propiedad_valor WHERE propiedad_id = @p0 AND @p0 > 0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                Return _lst_PropiedadValor
            End Get
        End Property

        ''' <summary>Los valores quitados en la edicion, que se borran al guardar.</summary>
        Public ReadOnly Property lst_propiedad_valor_remove As New List(Of propiedad_valor)

        ''' <summary>Los productos que tienen un valor de la propiedad.</summary>
        Public ReadOnly Property lst_PropiedadProducto As List(Of propiedad_producto)
            Get
                Return ClsDatos.Lista(Of propiedad_producto)("SELECT pp.* FROM propiedad_producto pp JOIN propiedad_valor pv ON pv.id = pp.propiedad_valor_id WHERE pv.propiedad_id = @p0 ORDER BY pp.id",
                                                             ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        Public ReadOnly Property lst_PropiedadProducto_stk As List(Of propiedad_producto_stk)
            Get
                Return ClsDatos.Lista(Of propiedad_producto_stk)("SELECT * FROM propiedad_producto_stk WHERE propiedad_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>El id que sigue al ultimo de los valores de propiedades.</summary>
        Public ReadOnly Property LastIDPropiedadValor As Integer
            Get
                Return CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(id), 0) + 1 FROM propiedad_valor", ClsVariablesSesion.Instancia.getConn))
            End Get
        End Property

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "propiedad", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "propiedad", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("DELETE FROM propiedad WHERE id = @p0", conn, trn, {id}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
