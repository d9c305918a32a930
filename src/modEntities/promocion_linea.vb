Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una linea de una promocion: el descuento (tipo IMPORTE o PORCENTAJE) sobre un producto.</summary>
    Public Class promocion_linea
        Public Property id As Integer
        Public Property promocion_id As Integer
        Public Property producto_id As Integer
        Public Property descripcion As String = ""
        Public Property tipo As String = ""
        Public Property descuento As Decimal
        Public Property tope As Decimal
        Public Property acumulativo As Boolean
        Public Property autorizar As Boolean
        Public Property orden As Integer
        Public Property EstadoFila As String = ""

        Private Const DE_LA_EMPRESA As String = "SELECT pl.* FROM promocion_linea pl JOIN promocion p ON p.id = pl.promocion_id WHERE pl.producto_id = @p0 AND p.empresa_id IN (0, @p1) AND (@p2 = 0 OR p.id = @p2) ORDER BY pl.id"

        ''' <summary>Las lineas del producto en las promociones de la empresa de la sesion.</summary>
        Public Shared Function FillListByProductoEmpresaSesion(producto_id As Integer, conn As MySqlConnection) As List(Of promocion_linea)
            Return ClsDatos.Lista(Of promocion_linea)(DE_LA_EMPRESA, conn, producto_id, ClsVariablesSesion.Instancia.Empresa.id, 0)
        End Function

        ''' <summary>Las lineas del producto en esa promocion de la empresa de la sesion.</summary>
        Public Shared Function FillListByProductoEmpresaSesionPromocion(producto_id As Integer, promocion_id As Integer, conn As MySqlConnection) As List(Of promocion_linea)
            Return ClsDatos.Lista(Of promocion_linea)(DE_LA_EMPRESA, conn, producto_id, ClsVariablesSesion.Instancia.Empresa.id, promocion_id)
        End Function

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "promocion_linea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "promocion_linea", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub
    End Class

End Namespace
