Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un producto del catalogo; cada unidad en stock es un producto_stk; es_combo marca los que se venden como conjunto.</summary>
    Public Class producto
        ''' <summary>
        ''' Holds a catalogue product and saves it through ClsDatos. Its price, wholesale price and
        ''' IVA come from its producto_calculo components for the session's company, picked by
        ''' component type name. The brand, price components, promotions, photos, properties and
        ''' stock units load on first read and are cached; the parent, children and quantities are
        ''' queried on every read. The two FillListByFilter overloads build parameterised searches,
        ''' and the long one appends IN lists for excluded ids and categories. The shared
        ''' lstUltimosProdStock lets a search preload the stock units that v_UltimoProductoStock
        ''' then reads without querying.
        ''' </summary>
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property cod_bar_proveedor As String = ""
        Public Property marca_id As Integer
        Public Property rubro_id As Integer
        Public Property stockminimo As Integer
        Public Property es_producto_stk As Boolean
        Public Property es_combo As Boolean
        ''' <summary>
        ''' A retirement date: the long filter counts a NULL date, or one on or before 1900-01-01,
        ''' as still active.
        ''' </summary>
        Public Property baja As Date
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeps the generated id on the object, which the id-based lists below query by.
            id = ClsDatos.Insertar(Me, "producto", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "producto", conn, trn)
        End Sub

        Public Sub FillByproducto(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM producto WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>La descripcion seguida de la marca, si tiene.</summary>
        Public ReadOnly Property DescMarc As String
            Get
                ' marca is the brand's description property below; with no brand, Trim drops the
                ' trailing space, so "LIBRO" stays "LIBRO".
                Return (descripcion & " " & marca).Trim
            End Get
        End Property

        ''' <summary>Code and description ("7790001 - LIBRO").</summary>
        Public ReadOnly Property vCodDesc As String
            Get
                Return cod_bar & " - " & descripcion
            End Get
        End Property

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                Return es_combo
            End Get
        End Property

        Public ReadOnly Property Rubro As rubro
            Get
                ' The session's cached list is tried first; the database is queried only when the
                ' id is not in it.
                Return If(ClsEnumerados.Instancia.lst_Rubro.Find(Function(r) r.id = rubro_id), ClsDatos.PorId(Of rubro)("rubro", rubro_id))
            End Get
        End Property

        ''' <summary>
        ''' The products whose description has the text and whose code (own or supplier's) is the
        ''' code; empty filters do not filter; retired products are left out. The other filters
        ''' of the signature are not used here.
        ''' </summary>
        Public Shared Function FillListByFilter(conn As MySqlConnection, descripcion As String, cod_bar As String, ParamArray otros() As Object) As List(Of producto)
            ' Each named placeholder is used twice in the query, and an empty string switches its
            ' condition off. Nothing becomes "". Only the code is trimmed, and the description
            ' matches anywhere in the text.
            Return ClsDatos.Lista(Of producto)("SELECT * FROM producto WHERE baja IS NULL AND (@p0 = '' OR descripcion LIKE CONCAT('%', @p0, '%'))" &
                                               " AND (@p1 = '' OR cod_bar = @p1 OR cod_bar_proveedor = @p1) ORDER BY descripcion", conn, If(descripcion, ""), If(cod_bar, "").Trim)
        End Function

        Public Property detalles As String = ""

        Public Property garantia As String = ""

        Public Property padre_producto_id As Integer

        ''' <summary>Precio de venta y mayorista nuevos que trae una importacion (0: sin cambio).</summary>
        Public Property v_PrecioModificado As Decimal

        Public Property v_PrecioMayoristaModificado As Decimal

        ''' <summary>Cantidad a ingresar de este producto al fraccionar su padre.</summary>
        Public Property v_Ingresar As Decimal

        ''' <summary>Ultimas unidades de stock de una busqueda, para v_UltimoProductoStock.</summary>
        Public Shared Property lstUltimosProdStock As List(Of producto_stk)

        Private _MarKa As marca
        Public ReadOnly Property MarKa As marca
            Get
                ' A missing brand gives a blank marca, so the marca property never works on
                ' Nothing; the result is cached, so a later change to marca_id is not reflected.
                If _MarKa Is Nothing Then _MarKa = If(ClsEnumerados.Instancia.lstMarca.Find(Function(m) m.id = marca_id), New marca)
                Return _MarKa
            End Get
        End Property

        ''' <summary>El nombre de su marca.</summary>
        Public ReadOnly Property marca As String
            Get
                Return MarKa.descripcion
            End Get
        End Property

        Public ReadOnly Property PadreProducto As producto
            Get
                ' A new product is filled on each read, nothing is cached.
                Dim p As New producto
                p.FillByproducto(padre_producto_id, ClsVariablesSesion.Instancia.getConn)
                Return p
            End Get
        End Property

        Private _lstProductoCalculo As List(Of producto_calculo)
        ''' <summary>Los componentes del precio en la empresa de la sesion.</summary>
        Public Property lstProductoCalculo As List(Of producto_calculo)
            Get
                If _lstProductoCalculo Is Nothing Then _lstProductoCalculo = producto_calculo.FillListByProductoEmpresaSesion(id, ClsVariablesSesion.Instancia.getConn, 0)
                Return _lstProductoCalculo
            End Get
            Set(value As List(Of producto_calculo))
                _lstProductoCalculo = value
            End Set
        End Property

        Private _lst_Promocion_linea As List(Of promocion_linea)
        Public Property lst_Promocion_linea As List(Of promocion_linea)
            Get
                If _lst_Promocion_linea Is Nothing Then _lst_Promocion_linea = promocion_linea.FillListByProductoEmpresaSesion(id, ClsVariablesSesion.Instancia.getConn)
                Return _lst_Promocion_linea
            End Get
            Set(value As List(Of promocion_linea))
                _lst_Promocion_linea = value
            End Set
        End Property

        Private _lst_Foto As List(Of foto)
        Public Property lst_Foto As List(Of foto)
            Get
                ' The "@p0 > 0" test keeps an unsaved product (id 0) from picking up photos stored
                ' with producto_id 0.
                If _lst_Foto Is Nothing Then _lst_Foto = ClsDatos.Lista(Of foto)("SELECT * FROM foto WHERE producto_id = @p0 AND @p0 > 0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                Return _lst_Foto
            End Get
            Set(value As List(Of foto))
                _lst_Foto = value
            End Set
        End Property

        Private _lst_PropiedadProducto As List(Of propiedad_producto)
        Public Property lst_PropiedadProducto As List(Of propiedad_producto)
            Get
                If _lst_PropiedadProducto Is Nothing Then _lst_PropiedadProducto = propiedad_producto.FillListByProductoIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                Return _lst_PropiedadProducto
            End Get
            Set(value As List(Of propiedad_producto))
                _lst_PropiedadProducto = value
            End Set
        End Property

        Private _lst_Producto_stk As List(Of producto_stk)
        Public Property lst_Producto_stk As List(Of producto_stk)
            Get
                If _lst_Producto_stk Is Nothing Then _lst_Producto_stk = producto_stk.FillListToActualizarPrecio(0, "", ClsVariablesSesion.Instancia.getConn, id)
                Return _lst_Producto_stk
            End Get
            Set(value As List(Of producto_stk))
                _lst_Producto_stk = value
            End Set
        End Property

        ''' <summary>Las fracciones del producto (los productos que lo tienen de padre).</summary>
        Public ReadOnly Property lst_HijoProducto As List(Of producto)
            Get
                ' As with the photos, "@p0 > 0" returns no children for id 0.
                Return ClsDatos.Lista(Of producto)("SELECT * FROM producto WHERE padre_producto_id = @p0 AND @p0 > 0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>Las cantidades del producto en los depositos.</summary>
        Public ReadOnly Property v_lstProductoCantidadSucursal As List(Of producto_cantidad)
            Get
                Return ClsDatos.Lista(Of producto_cantidad)("SELECT * FROM producto_cantidad WHERE producto_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>La ultima unidad de stock del producto (la de la ultima busqueda, si la hizo).</summary>
        Public ReadOnly Property v_UltimoProductoStock As producto_stk
            Get
                ' While the shared list is set, the product's entry is returned, or Nothing if it
                ' is absent, without querying. Otherwise only this product's id is queried.
                If lstUltimosProdStock IsNot Nothing Then Return lstUltimosProdStock.Find(Function(ps) ps.producto_id = id)
                Return producto_stk.BuscarUltimosProductoStockByIds(New List(Of Integer) From {id}).FirstOrDefault
            End Get
        End Property

        ''' <summary>El precio de venta: el PRECIO VENTA, o el costo con su utilidad y su IVA.</summary>
        Public Function ObtenerPrecioVta(lst As List(Of producto_calculo)) As Decimal
            ' Gives the importe of the first component whose type name matches, or 0 when there is
            ' none (the ?. yields Nothing and If turns that into 0).
            Dim importe = Function(tipo As String) If(lst.Find(Function(c) c.Tipo_producto_calculo.tipo = tipo)?.importe, 0D)
            ' A positive explicit PRECIO VENTA takes priority over the cost calculation.
            If importe("PRECIO VENTA") > 0 Then Return importe("PRECIO VENTA")
            ' For example, COSTO BRUTO 100, UTILIDAD 30 and IVA 21 give 100 × 1.30 × 1.21 =
            ' 157.30. A missing cost gives 0.
            Return Math.Round(importe("COSTO BRUTO") * (1 + importe("UTILIDAD") / 100) * (1 + importe("IVA") / 100), 2)
        End Function

        Public ReadOnly Property v_Precio As Decimal
            Get
                Return ObtenerPrecioVta(lstProductoCalculo)
            End Get
        End Property

        Public ReadOnly Property v_PrecioMayorista As Decimal
            Get
                ' Gives 0 when the product has no MAYORISTA component.
                Return If(lstProductoCalculo.Find(Function(c) c.Tipo_producto_calculo.tipo = "MAYORISTA")?.importe, 0D)
            End Get
        End Property

        ''' <summary>Los nombres de las marcas.</summary>
        Public Function getMarcas() As List(Of String)
            Return ClsEnumerados.Instancia.lstMarca.Select(Function(m) m.descripcion).ToList
        End Function

        Public Sub FillproductoByCodBar(cod_bar As String, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM producto WHERE cod_bar = @p0 ORDER BY id", conn, cod_bar)
        End Sub

        Public Sub FillproductoByCodProveedor(cod_bar_proveedor As String, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM producto WHERE cod_bar_proveedor = @p0 ORDER BY id", conn, cod_bar_proveedor)
        End Sub

        Public Shared Function FillListByFilter(conn As MySqlConnection, descripcion As String, cod_bar As String, cod_bar_proveedor As String, rubro_id As Integer,
                                                idsExcluidos As String, p7 As Object, idsRubros As String, baja As Integer, marca_id As Integer, soloPadres As Boolean,
                                                p12 As Integer, p13 As Boolean, p14 As Boolean, p15 As Object, p16 As Date, p17 As Boolean, p18 As Object, p19 As Date,
                                                p20 As String, p21 As Integer, p22 As String, p23 As Boolean, p24 As Object, p25 As Object, p26 As Integer) As List(Of producto)
            ' Splits comma text and keeps the numeric pieces, so "3,x,7" gives {3, 7}; Nothing or
            ' "" gives an empty list.
            Dim ids = Function(csv As String) If(csv, "").Split(","c).Where(Function(x) IsNumeric(x)).Select(Function(x) CObj(CInt(x))).ToList
            ' This order fixes @p0 to @p6 in the SQL below, so reordering it would bind values to
            ' the wrong conditions.
            Dim valores As New List(Of Object) From {If(descripcion, ""), If(cod_bar, ""), If(cod_bar_proveedor, ""), rubro_id, marca_id, baja, soloPadres}
            Dim enLista = Function(lista As List(Of Object), condicion As String)
                              If lista.Count = 0 Then Return ""
                              ' Numbers its placeholders on from the values already collected:
                              ' with the seven fixed values and excluded ids {3, 7}, it writes
                              ' "@p7, @p8", and rubros {2} then gets "@p9". An empty list adds
                              ' nothing.
                              Dim sqlLista = condicion & " (" & String.Join(", ", lista.Select(Function(x, i) "@p" & (valores.Count + i))) & ")"
                              valores.AddRange(lista)
                              Return sqlLista
                          End Function
            ' A non-zero @p5 (baja) also includes retired products, and a true @p6 (soloPadres)
            ' keeps only products with no parent.
            Dim sql = "SELECT * FROM producto WHERE (@p0 = '' OR descripcion LIKE CONCAT('%', @p0, '%')) AND (@p1 = '' OR cod_bar = @p1) AND (@p2 = '' OR cod_bar_proveedor = @p2)" &
                      " AND (@p3 = 0 OR rubro_id = @p3) AND (@p4 = 0 OR marca_id = @p4) AND (@p5 <> 0 OR baja IS NULL OR baja <= '1900-01-01') AND (NOT @p6 OR padre_producto_id = 0)"
            ' The appends must run in this order, because each one takes its placeholder numbers
            ' from how many values are already collected.
            sql &= enLista(ids(idsExcluidos), " AND id NOT IN")
            sql &= enLista(ids(idsRubros), " AND rubro_id IN")
            Return ClsDatos.Lista(Of producto)(sql & " ORDER BY descripcion, id", conn, valores.ToArray)
        End Function

        ''' <summary>La alícuota de IVA del producto (su componente IVA; 0 si no lo tiene). Los demás datos no cambian la alícuota.</summary>
        Public Function ObtenerIVA(lst As List(Of producto_calculo), conciliado As Boolean, p3 As Decimal, fecha As Date, p5 As Decimal, p6 As Decimal) As Decimal
            Return If(lst.Find(Function(c) c.Tipo_producto_calculo.tipo = "IVA")?.importe, 0D)
        End Function

        ''' <summary>El precio de venta para el cliente: el MAYORISTA a un cliente de una categoría mayorista (si lo hay), si no el PRECIO VENTA.</summary>
        Public Function ObtenerPrecioVtaCliente(lst As List(Of producto_calculo), cli As cliente) As Decimal
            ' A client counts as mayorista when any of its categories, or any parent of one, is
            ' flagged; a Nothing client never does.
            Dim mayorista = cli IsNot Nothing AndAlso cli.lst_ClienteClienteCat.Exists(Function(x) x.Cliente_categoria.vEsMayoristaAdic OrElse x.Cliente_categoria.vLstPadres.Exists(Function(y) y.vEsMayoristaAdic))
            Dim precioMayorista = If(lst.Find(Function(c) c.Tipo_producto_calculo.tipo = "MAYORISTA")?.importe, 0D)
            ' Wholesale is used only when its price is positive, so a mayorista client of a
            ' product with MAYORISTA 0 gets ObtenerPrecioVta.
            If mayorista AndAlso precioMayorista > 0 Then Return precioMayorista
            Return ObtenerPrecioVta(lst)
        End Function

        ''' <summary>El tipo de IVA del producto: su alícuota en texto ("21").</summary>
        Public ReadOnly Property vTipoIvaAdic As String
            Get
                ' "0.##" with the invariant culture turns 21 into "21", 10.5 into "10.5" and 0
                ' into "0".
                Return ObtenerIVA(lstProductoCalculo, True, 0, Date.MinValue, 0, 0).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
            End Get
        End Property
    End Class

End Namespace
