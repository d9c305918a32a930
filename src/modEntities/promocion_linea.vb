Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A line of a promotion: a discount (PORCENTAJE or IMPORTE) on a product, on a category
    ''' (rubro, with its subcategories) or for a client; with neither, on an invoice's total.
    ''' </summary>
    Public Class promocion_linea
        Public Property id As Integer
        Public Property promocion_id As Integer
        Public Property producto_id As Integer
        Public Property rubro_id As Integer
        Public Property entidad_id As Integer
        Public Property descripcion As String = ""
        Public Property tipo As String = ""
        Public Property descuento As Decimal
        Public Property tope As Decimal
        Public Property acumulativo As Boolean
        Public Property autorizar As Boolean
        Public Property orden As Integer
        Public Property EstadoFila As String = ""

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

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("promocion_linea", id, conn, trn)
        End Sub

        Private _Producto As producto
        Public Property Producto As producto
            Get
                If _Producto Is Nothing Then _Producto = ClsDatos.PorId(Of producto)("producto", producto_id)
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Private _Promocion As promocion
        Public ReadOnly Property Promocion As promocion
            Get
                If _Promocion Is Nothing Then _Promocion = ClsDatos.PorId(Of promocion)("promocion", promocion_id)
                Return _Promocion
            End Get
        End Property

        Public ReadOnly Property descPromo As String
            Get
                Return Promocion.descripcion
            End Get
        End Property

        Public ReadOnly Property inicioPromo As Date
            Get
                Return Promocion.fecha_inicio
            End Get
        End Property

        Public ReadOnly Property finPromo As Date
            Get
                Return Promocion.fecha_fin
            End Get
        End Property

        Public ReadOnly Property descProducto As String
            Get
                Return If(producto_id = 0, "", Producto.DescMarc)
            End Get
        End Property

        Public ReadOnly Property descRubro As String
            Get
                Return If(rubro_id = 0, "", ClsDatos.PorId(Of rubro)("rubro", rubro_id).descripcion)
            End Get
        End Property

        ''' <summary>The client it is for; empty for everybody.</summary>
        Public ReadOnly Property AyN As String
            Get
                Return If(entidad_id = 0, "", Entidad.AyN)
            End Get
        End Property

        Private Const SqlLineas As String = "SELECT l.* FROM promocion_linea l JOIN promocion p ON p.id = l.promocion_id WHERE NOT p.baja"
        ' The client (@p1), in force today (@p2), and within the dates (@p3, from @p4 to @p5).
        Private Const FiltrosLineas As String = " AND (l.entidad_id = 0 OR l.entidad_id = @p1)" &
                                                " AND (NOT @p2 OR CURDATE() BETWEEN p.fecha_inicio AND p.fecha_fin) AND (NOT @p3 OR (p.fecha_inicio <= @p5 AND p.fecha_fin >= @p4))"

        ''' <summary>
        ''' The lines of the product (0: those of no product) and of the client (0: those of no
        ''' client), of the promotions in force today when vigente, and of those in force within
        ''' the dates when fecha. With no product, only the lines on an invoice's total (no
        ''' category either).
        ''' </summary>
        Public Shared Function FillListByParameters(conn As MySqlConnection, vigente As Boolean, producto_id As Integer, entidad_id As Integer, fecha As Boolean,
                                                    desde As Date, hasta As Date) As List(Of promocion_linea)
            Return ClsDatos.Lista(Of promocion_linea)(SqlLineas & " AND l.producto_id = @p0 AND (@p0 > 0 OR l.rubro_id = 0)" & FiltrosLineas & " ORDER BY l.orden, l.id",
                                                      conn, producto_id, entidad_id, vigente, fecha, desde.Date, hasta.Date)
        End Function

        ''' <summary>The lines on those categories ("12,5,1"), with the same filters as FillListByParameters.</summary>
        Public Shared Function FillListByRubro(conn As MySqlConnection, rubros As String, vigente As Boolean, entidad_id As Integer, fecha As Boolean,
                                               desde As Date, hasta As Date) As List(Of promocion_linea)
            Dim valores As New List(Of Object) From {0, entidad_id, vigente, fecha, desde.Date, hasta.Date}
            valores.AddRange(rubros.Split(","c).Select(Function(r) CObj(CInt(r))))
            Return ClsDatos.Lista(Of promocion_linea)(SqlLineas & " AND l.producto_id = @p0" & FiltrosLineas & " AND l.rubro_id IN (" &
                                                      String.Join(", ", valores.Skip(6).Select(Function(x, i) "@p" & (i + 6))) & ") ORDER BY l.orden, l.id", conn, valores.ToArray)
        End Function

        Private Const DE_LA_EMPRESA As String = "SELECT pl.* FROM promocion_linea pl JOIN promocion p ON p.id = pl.promocion_id WHERE pl.producto_id = @p0 AND p.empresa_id IN (0, @p1) AND (@p2 = 0 OR p.id = @p2) ORDER BY pl.id"

        ''' <summary>Las lineas del producto en las promociones de la empresa de la sesion.</summary>
        Public Shared Function FillListByProductoEmpresaSesion(producto_id As Integer, conn As MySqlConnection) As List(Of promocion_linea)
            Return ClsDatos.Lista(Of promocion_linea)(DE_LA_EMPRESA, conn, producto_id, ClsVariablesSesion.Instancia.Empresa.id, 0)
        End Function

        ''' <summary>Las lineas del producto en esa promocion de la empresa de la sesion.</summary>
        Public Shared Function FillListByProductoEmpresaSesionPromocion(producto_id As Integer, promocion_id As Integer, conn As MySqlConnection) As List(Of promocion_linea)
            Return ClsDatos.Lista(Of promocion_linea)(DE_LA_EMPRESA, conn, producto_id, ClsVariablesSesion.Instancia.Empresa.id, promocion_id)
        End Function
    End Class

End Namespace
