' Keeps the working state behind product maintenance screens: a current product and its stock row,
' the category (rubro) tree, properties and their values, brands, photos and stock movements, plus
' result lists filled by search methods. Search runs FindProductos to fill lst_Producto, then
' FindPropiedadesProductos to load property rows for those ids, then
' FiltrarProductosPorPropiedades to narrow the list by the criteria added with AgregarFiltroProp.
' PersistirMaterial, SaveProducto and the two utilidad methods open a transaction through
' IniciarTrn and commit or roll it back themselves. PersistirPropiedades, PersistirRubro,
' UpdateProductos, EliminarProductos, FraccionarProductos and PersistirPreciosActualizados write
' through gettrn but neither start nor finish it, so the caller owns that transaction. Excel price
' updates flow from ImportarExcel, which builds modified prices and wholesale promotion lines, to
' PersistirPreciosActualizados, which writes them.
Imports modEntities
Imports modFunciones
Imports modCuentas

Public Class ClsProducto
    Inherits ClsMain

#Region "Declaraciones"
    ''' <summary>
    ''' Backing fields for the entity properties below; each getter replaces Nothing with a new
    ''' empty entity on first read.
    ''' </summary>
    Private WithEvents _Proveedor As modEntities.proveedor
    Private WithEvents _Producto As modEntities.producto
    Private WithEvents _Producto_cantidad As modEntities.producto_cantidad
    Private WithEvents _ProductoStk As modEntities.producto_stk
    Private WithEvents _Material As modEntities.material
    Private WithEvents _Foto_producto As modEntities.foto
    Private WithEvents _Rubro As modEntities.rubro
    Private WithEvents _Propiedad As modEntities.propiedad
    Private WithEvents _PropiedadCpy As modEntities.propiedad
    Private WithEvents _CostoMaterial As modEntities.costo_material
    Private WithEvents _Cliente As modEntities.cliente
    Private WithEvents _Deposito As modEntities.deposito

    ''' <summary>
    ''' Backing fields for the list properties; these stay Nothing until first read through their
    ''' property.
    ''' </summary>
    Private _marca As modEntities.marca
    Private _lst_Material As List(Of modEntities.material)
    Private _lst_Producto As List(Of modEntities.producto)
    Private _lst_Producto_stk As List(Of modEntities.producto_stk)
    Private _lst_Rubro As List(Of modEntities.rubro)
    Private _lst_RubrosHijos As List(Of modEntities.rubro)
    Private _lst_PropiedadProducto As List(Of modEntities.propiedad_producto)
    Private _lst_PropiedadProducto_stk As List(Of modEntities.propiedad_producto_stk)
    Private _lst_BlkRubros As List(Of modEntities.rubro)
    Private _lst_FiltroPropiedadValor As List(Of modEntities.propiedad_valor)
    Private _lst_Marca As List(Of modEntities.marca)
    Private _lstFotosEliminadas As List(Of modEntities.foto)
    Private _lst_Movimiento As List(Of modEntities.movimiento)
    ''' <summary>
    ''' Cache shared by TreeRubros and TreeRubrosHojas. Whichever is read first fills it, nothing in
    ''' this class clears it, and later reads of either property return that first list, built with
    ''' the incluirItemTodos value of that first read.
    ''' </summary>
    Private _treeRubros As List(Of rubro)
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' Like the other entity and list properties in this region, apart from lst_Material, the
    ''' getter creates an empty instance when the field is Nothing, so assigning Nothing here just
    ''' yields a fresh empty object on the next read.
    ''' </summary>
    Public Property Proveedor() As modEntities.proveedor
        Get
            If _Proveedor Is Nothing Then
                _Proveedor = New modEntities.proveedor
            End If
            Return _Proveedor
        End Get
        Set(ByVal Value As modEntities.proveedor)
            _Proveedor = Value
        End Set
    End Property

    Public Property PropiedadCpy() As modEntities.propiedad
        Get
            If _PropiedadCpy Is Nothing Then
                _PropiedadCpy = New modEntities.propiedad
            End If
            Return _PropiedadCpy
        End Get
        Set(ByVal Value As modEntities.propiedad)
            _PropiedadCpy = Value
        End Set
    End Property

    Public Property Propiedad() As modEntities.propiedad
        Get
            If _Propiedad Is Nothing Then
                _Propiedad = New modEntities.propiedad
            End If
            Return _Propiedad
        End Get
        Set(ByVal Value As modEntities.propiedad)
            _Propiedad = Value
        End Set
    End Property


    Public Property Material() As modEntities.material
        Get
            If _Material Is Nothing Then
                _Material = New modEntities.material
            End If
            Return _Material
        End Get
        Set(ByVal Value As modEntities.material)
            _Material = Value
        End Set
    End Property

    Public Property ProductoStk() As modEntities.producto_stk
        Get
            If _ProductoStk Is Nothing Then
                _ProductoStk = New modEntities.producto_stk
            End If
            Return _ProductoStk
        End Get
        Set(ByVal Value As modEntities.producto_stk)
            _ProductoStk = Value
        End Set
    End Property

    Public Property Producto() As modEntities.producto
        Get
            If _Producto Is Nothing Then
                _Producto = New modEntities.producto
            End If
            Return _Producto
        End Get
        Set(ByVal Value As modEntities.producto)
            _Producto = Value
        End Set
    End Property

    Public Property Deposito() As modEntities.deposito
        Get
            If _Deposito Is Nothing Then
                _Deposito = New modEntities.deposito
            End If
            Return _Deposito
        End Get
        Set(ByVal Value As modEntities.deposito)
            _Deposito = Value
        End Set
    End Property

    Public Property Foto_Producto() As modEntities.foto
        Get
            If _Foto_producto Is Nothing Then
                _Foto_producto = New modEntities.foto
            End If
            Return _Foto_producto
        End Get
        Set(ByVal Value As modEntities.foto)
            _Foto_producto = Value
        End Set
    End Property

    Public Property Rubro() As modEntities.rubro
        Get
            If _Rubro Is Nothing Then
                _Rubro = New modEntities.rubro
            End If
            Return _Rubro
        End Get
        Set(ByVal Value As modEntities.rubro)
            _Rubro = Value
        End Set
    End Property

    Public Property CostoMaterial() As modEntities.costo_material
        Get
            If _CostoMaterial Is Nothing Then
                _CostoMaterial = New modEntities.costo_material
            End If
            Return _CostoMaterial
        End Get
        Set(ByVal Value As modEntities.costo_material)
            _CostoMaterial = Value
        End Set
    End Property

    Public Property Cliente() As modEntities.cliente
        Get
            If _Cliente Is Nothing Then
                _Cliente = New modEntities.cliente
            End If
            Return _Cliente
        End Get
        Set(ByVal Value As modEntities.cliente)
            _Cliente = Value
        End Set
    End Property

    Public Property Marca() As modEntities.marca
        Get
            If _marca Is Nothing Then
                _marca = New modEntities.marca
            End If
            Return _marca
        End Get
        Set(ByVal Value As modEntities.marca)
            _marca = Value
        End Set
    End Property

    ''' <summary>
    ''' Photos taken off the grid; SaveFotosProducto deletes each entry in it on every product save.
    ''' </summary>
    Public Property lstFotosEliminadas() As List(Of modEntities.foto)
        Get
            If _lstFotosEliminadas Is Nothing Then
                _lstFotosEliminadas = New List(Of modEntities.foto)
            End If
            Return _lstFotosEliminadas
        End Get
        Set(ByVal Value As List(Of modEntities.foto))
            _lstFotosEliminadas = Value
        End Set
    End Property

    Public Property lst_Producto() As List(Of modEntities.producto)
        Get
            If _lst_Producto Is Nothing Then
                _lst_Producto = New List(Of modEntities.producto)
            End If
            Return _lst_Producto
        End Get
        Set(ByVal Value As List(Of modEntities.producto))
            _lst_Producto = Value
        End Set
    End Property

    Public Property lst_Producto_stk() As List(Of modEntities.producto_stk)
        Get
            If _lst_Producto_stk Is Nothing Then
                _lst_Producto_stk = New List(Of modEntities.producto_stk)
            End If
            Return _lst_Producto_stk
        End Get
        Set(ByVal Value As List(Of modEntities.producto_stk))
            _lst_Producto_stk = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the shared material list held by ClsEnumerados.Instancia, which
    ''' PersistirMaterial sets to Nothing after each successful save.
    ''' </summary>
    Public Property lst_Material() As List(Of modEntities.material)
        Get
            Return modEntities.ClsEnumerados.Instancia.lstMaterial
        End Get
        Set(ByVal Value As List(Of modEntities.material))
            _lst_Material = Value
        End Set
    End Property

    Public Property lst_Rubro() As List(Of modEntities.rubro)
        Get
            If _lst_Rubro Is Nothing Then
                _lst_Rubro = New List(Of modEntities.rubro)
            End If
            Return _lst_Rubro
        End Get
        Set(ByVal Value As List(Of modEntities.rubro))
            _lst_Rubro = Value
        End Set
    End Property

    Public Property lst_RubrosHijos() As List(Of modEntities.rubro)
        Get
            If _lst_RubrosHijos Is Nothing Then
                _lst_RubrosHijos = New List(Of modEntities.rubro)
            End If
            Return _lst_RubrosHijos
        End Get
        Set(ByVal Value As List(Of modEntities.rubro))
            _lst_RubrosHijos = Value
        End Set
    End Property

    Public Property lst_PropiedadProducto() As List(Of modEntities.propiedad_producto)
        Get
            If _lst_PropiedadProducto Is Nothing Then
                _lst_PropiedadProducto = New List(Of modEntities.propiedad_producto)
            End If
            Return _lst_PropiedadProducto
        End Get
        Set(ByVal Value As List(Of modEntities.propiedad_producto))
            _lst_PropiedadProducto = Value
        End Set
    End Property

    Public Property lst_PropiedadProducto_stk() As List(Of modEntities.propiedad_producto_stk)
        Get
            If _lst_PropiedadProducto_stk Is Nothing Then
                _lst_PropiedadProducto_stk = New List(Of modEntities.propiedad_producto_stk)
            End If
            Return _lst_PropiedadProducto_stk
        End Get
        Set(ByVal Value As List(Of modEntities.propiedad_producto_stk))
            _lst_PropiedadProducto_stk = Value
        End Set
    End Property

    ''' <summary>
    ''' Rubros already returned by EncontrarRubro; they are skipped on later searches, so repeated
    ''' calls with the same text step through successive matches.
    ''' </summary>
    Public Property lst_BlkRubros() As List(Of modEntities.rubro)
        Get
            If _lst_BlkRubros Is Nothing Then
                _lst_BlkRubros = New List(Of modEntities.rubro)
            End If
            Return _lst_BlkRubros
        End Get
        Set(ByVal Value As List(Of modEntities.rubro))
            _lst_BlkRubros = Value
        End Set
    End Property

    ''' <summary>
    ''' Filter criteria built by AgregarFiltroProp and applied by FiltrarProductosPorPropiedades; a
    ''' blank property name or value in an entry matches any name or value.
    ''' </summary>
    Public Property lst_FiltroPropiedadValor() As List(Of modEntities.propiedad_valor)
        Get
            If _lst_FiltroPropiedadValor Is Nothing Then
                _lst_FiltroPropiedadValor = New List(Of modEntities.propiedad_valor)
            End If
            Return _lst_FiltroPropiedadValor
        End Get
        Set(ByVal Value As List(Of modEntities.propiedad_valor))
            _lst_FiltroPropiedadValor = Value
        End Set
    End Property

    Public Property lst_Marca() As List(Of modEntities.marca)
        Get
            If _lst_Marca Is Nothing Then
                _lst_Marca = New List(Of modEntities.marca)
            End If
            Return _lst_Marca
        End Get
        Set(ByVal Value As List(Of modEntities.marca))
            _lst_Marca = Value
        End Set
    End Property

    Public Property lst_Movimiento() As List(Of modEntities.movimiento)
        Get
            If _lst_Movimiento Is Nothing Then
                _lst_Movimiento = New List(Of modEntities.movimiento)
            End If
            Return _lst_Movimiento
        End Get
        Set(ByVal Value As List(Of modEntities.movimiento))
            _lst_Movimiento = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns a list headed by a placeholder brand with id 0, matching the default MarcaID of 0 in
    ''' FindProductos, followed by the shared brands sorted by description.
    ''' </summary>
    Public Function getMarcas() As List(Of marca)
        Dim todasma As New marca()
        todasma.descripcion = "-- TODAS --"
        todasma.id = 0

        Dim lstma As New List(Of marca) From {todasma}
        lstma.AddRange(modEntities.ClsEnumerados.Instancia.lstMarca.OrderBy(Function(ma) ma.descripcion).ToList)
        Return lstma
    End Function

    ''' <summary>
    ''' When the image helper returns no bytes, nothing is added and False is returned. Otherwise
    ''' the user types a caption and the photo joins Producto.lst_Foto with id 0, which is what
    ''' makes SaveFotosProducto insert it on the next save.
    ''' </summary>
    Public Function AddFoto() As Boolean
        Dim F As New modEntities.foto
        With F

            .foto = FuncUtiles.Image2Bytes(FuncUtiles.NewImage(300, 300, ""))
            If Not .foto Is Nothing Then
                .observacion = InputBox("Ingrese la descripcion de la foto", "Descripcion", .observacion)
                .producto_id = Producto.id
                Producto.lst_Foto.Add(F)
                Return True
            End If
            Return False
        End With
    End Function

    ''' <summary>
    ''' Builds a sample barcode and a matching legend for rubro R; element 0 of the result is the
    ''' code and element 1 the comma-separated property names. Properties of R.RubrosPadres come
    ''' first, then R's own, and only those with codifica set take part, in orden order.
    ''' </summary>
    Public Function ArmarCodBarEjemplo(ByVal R As rubro) As List(Of String)
        Dim lstCB As New List(Of String)
        ' The sample code starts with three fixed digits in place of the supplier code that
        ' ArmarCodBar puts there.
        Dim CB As String = "123" 'nro aleatorio
        Dim Det As String = "PROVEEDOR"
        Dim lstProp As New List(Of modEntities.propiedad)
        For Each rp As modEntities.rubro In R.RubrosPadres
            lstProp.AddRange(rp.lst_Propiedad)
        Next
        lstProp.AddRange(R.lst_Propiedad)

        ''''Para cada propiedad del rubro del producto que codifica EN CODIGO DE BARRAS...
        For Each pr As modEntities.propiedad In lstProp.Where(Function(pp) pp.codifica).OrderBy(Function(pp) pp.orden).ToList
            ''''Controlo que en la tabla producto_propiedad exista una propiedad con ese id de propiedad Y el producto id de acuerdo al orden 
            If pr.pertenece = "PRODUCTO" Then
                ' Only values with a non-empty codigo count; a PRODUCTO property with none adds
                ' nothing to the code but its name still joins the legend.
                Dim lst_prop = pr.lst_PropiedadProducto.Where(Function(pp) pp.Propiedad_valor.codigo.Length > 0)
                If lst_prop.Count > 0 Then
                    ' SELECCION properties contribute the code of their first coded value; other
                    ' PRODUCTO types and all PRODUCTO_STK properties add the marker 999. Example:
                    ' property A (SELECCION, value code "05") then B (PRODUCTO_STK) gives
                    ' "12305999" with legend "PROVEEDOR, A, B".
                    If pr.tipo = "SELECCION" Then
                        CB &= lst_prop.First.Propiedad_valor.codigo 'si tiene la propiedad, pongo el codigo de barra que tiene cargado
                    Else
                        CB &= "999" 'si la propiedad es una cadena numerica con 999 es el codigo
                    End If
                End If
            ElseIf pr.pertenece = "PRODUCTO_STK" Then
                CB &= "999" 'si la propiedad es una cadena numerica con 999 es el codigo
            End If

            Det &= ", " & pr.nombre
        Next

        lstCB.Clear()
        lstCB.Add(CB)
        lstCB.Add(Det)
        Return lstCB
    End Function

    ''' <summary>
    ''' Real counterpart of ArmarCodBarEjemplo: the supplier code formatted by FuncUtiles.CerosAIzq
    ''' with width 3 and fill "0", followed by each value code in the orden of its property.
    ''' Example: rows with orden 2 code "05", orden 1 code "" and orden 3 code "3" append "05" then
    ''' "3"; empty codes add nothing.
    ''' </summary>
    Public Function ArmarCodBar(ByVal lstPropiedadProducto As List(Of modEntities.propiedad_producto)) As String
        Dim Cod As String = ""
        Cod = FuncUtiles.CerosAIzq(Proveedor.codigo, 3, "0", True)
        For Each prop As modEntities.propiedad_producto In lstPropiedadProducto.OrderBy(Function(pp) pp.Propiedad_valor.Propiedad.orden).ToList
            If prop.Propiedad_valor.codigo.Length > 0 Then Cod &= prop.Propiedad_valor.codigo
        Next

        Return Cod
    End Function

    ''' <summary>
    ''' Loads into ProductoStk.Producto, not into Producto, and returns that same object;
    ''' cargarProdInStk then copies its fields onto ProductoStk.
    ''' </summary>
    Public Function FillProductoByCod(ByVal Codigo As String) As modEntities.producto
        Me.ProductoStk.Producto.FillproductoByCodBar(Codigo, getConn)
        Return Me.ProductoStk.Producto
    End Function

    ''' <summary>
    ''' Recursive walk up the parent chain: the rubro's own properties first, then its parent's,
    ''' ending at a rubro whose rubro_padre_id is 0. Example: C under B under A gives C's, then B's,
    ''' then A's properties. A chain that loops back on itself would recurse without end.
    ''' </summary>
    Public Function getPropRubPropPadres(ByVal Rub As modEntities.rubro) As List(Of modEntities.propiedad)
        Dim lstProp As New List(Of modEntities.propiedad)
        If Rub.rubro_padre_id = 0 Then
            lstProp.AddRange(Rub.lst_Propiedad)
        Else
            lstProp.AddRange(Rub.lst_Propiedad)
            lstProp.AddRange(getPropRubPropPadres(Rub.Rubro_padre))
        End If
        Return lstProp
    End Function

    ''' <summary>
    ''' Case-insensitive substring match over lst_Material; an empty string matches every material.
    ''' </summary>
    Public Function FindMaterial(ByVal mat As String) As List(Of modEntities.material)
        Return Me.lst_Material.Where(Function(m) m.material.ToLower.Contains(mat.ToLower)).ToList
    End Function

    ''' <summary>
    ''' Inserts or updates Material depending on whether its id is 0, then writes its utilidad rows
    ''' in the same transaction: rows marked "D" are deleted, the rest are stamped with Material.id
    ''' and saved with InsertUpdate. Any failure, including at commit, rolls everything back and
    ''' returns False.
    ''' </summary>
    Public Function PersistirMaterial() As Boolean
        IniciarTrn()
        Try
            If Material.id = 0 Then
                Material.Insert(getConn, gettrn)
            Else
                Material.Update(getConn, gettrn)
            End If
            For Each mt As modEntities.material_utilidad In Material.lst_MaterialUtilidad
                If mt.EstadoFila = "D" Then
                    mt.Delete(getConn, gettrn)
                Else
                    mt.material_id = Material.id
                    mt.InsertUpdate(getConn, gettrn)
                End If
            Next
            gettrn.Commit()

            MessageBox.Show("El material se ha guardado con éxito", "Confirmación", MessageBoxButtons.OK)
            ' Cleared only after the commit and the confirmation message, so the next read of
            ' lst_Material goes through ClsEnumerados again.
            modEntities.ClsEnumerados.Instancia.lstMaterial = Nothing
            Return True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show("Ocurrio un Error" & ex.Message, "Aviso", MessageBoxButtons.OK)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Id 0 takes the insert path and a positive id the update path; any other id returns False.
    ''' Photos and property rows are written after the product itself because both are stamped with
    ''' its id.
    ''' </summary>
    Public Function SaveProducto() As Boolean
        IniciarTrn()
        If Producto.id = 0 Then
            Try
                ' Insert returns the new key, which must be in Producto.id before
                ' SaveFotosProducto and SavePropiedadProducto stamp producto_id on the child rows.
                Producto.id = Producto.Insert(getConn, gettrn)
                SaveFotosProducto()
                SavePropiedadProducto()
                gettrn.Commit()
                ' The new product joins lst_Producto only after a successful commit.
                lst_Producto.Add(Producto)
                Return True
            Catch ex As Exception
                gettrn.Rollback()
                ' After rollback the product, its photos and its property rows get id 0 back, so a
                ' retry takes the insert path again and SaveFotosProducto, which inserts only
                ' photos with id 0, inserts them anew.
                Producto.id = 0
                For Each U As modEntities.foto In Producto.lst_Foto : U.id = 0 : Next
                For Each ppp As propiedad_producto In Producto.lst_PropiedadProducto : ppp.id = 0 : Next
                MessageBox.Show(ex.Message)
                Return False
            End Try
        ElseIf Producto.id > 0 Then
            Try
                ' The stored copy is read before Update, since afterwards it would equal the
                ' edited object. ClsDiffObject compares the two and, when its difference text is
                ' non-empty, a log row is written in the same transaction, so it rolls back
                ' together with the update.
                Dim xUserActual As New modEntities.producto
                xUserActual.FillByproducto(Producto.id, getConn)
                Dim xCompare As New modFunciones.ClsDiffObject(xUserActual, Producto)
                If xCompare.vDiferenciasEnLinea.Length > 0 Then
                    Dim xLog As New modEntities.log("ACTUALIZACION PRODUCTO", "producto", Producto.id, xCompare.vDiferenciasEnLinea)
                    xLog.Insert(getConn, gettrn)
                End If
                Producto.Update(getConn, gettrn)
                SaveFotosProducto()
                SavePropiedadProducto()
                gettrn.Commit()

                Return True
            Catch ex As Exception
                gettrn.Rollback()
                MessageBox.Show(ex.Message)
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    Private Sub GuardarModificacionProducto(ByVal PActual As modEntities.producto)
        Dim p As New modEntities.producto
        p.FillByproducto(PActual.id, getConn)
    End Sub

    ''' <summary>
    ''' Delete is called on a row that carries only the product id, then every row in
    ''' Producto.lst_PropiedadProducto is stamped with that id and written with InsertUpdate; all of
    ''' it runs in the caller's transaction, so a rollback undoes both steps together.
    ''' </summary>
    Private Sub SavePropiedadProducto()
        Dim PP As New propiedad_producto
        PP.producto_id = Producto.id
        PP.Delete(getConn, gettrn)
        For Each ppp As propiedad_producto In Producto.lst_PropiedadProducto
            ppp.producto_id = Producto.id
            ppp.InsertUpdate(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' Photos with id 0 are inserted, existing photos marked "D" are deleted and the rest are left
    ''' as they are; afterwards each photo in lstFotosEliminadas is deleted too.
    ''' </summary>
    Private Sub SaveFotosProducto()
        For Each U As modEntities.foto In Producto.lst_Foto
            If U.id = 0 Then
                U.producto_id = Producto.id
                U.Insert(getConn, gettrn)
            ElseIf U.EstadoFila = "D" Then
                U.Delete(getConn, gettrn)
            End If
        Next
        'para el caso de las fotos eliminadas de la lista de la grilla
        For Each U As modEntities.foto In lstFotosEliminadas
            U.Delete(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' Groups the loaded products by padre_producto_id and keeps the PadreProducto of the first
    ''' product in each group, so lst_Producto ends with one entry per distinct parent id.
    ''' </summary>
    Public Sub CargarProductosPadres()
        Dim lstProdCargadosOrder = modEntities.producto.FillListByFilter(getConn, "", "", "", 0, "", Nothing, "", 0, 0, True, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0) _
                                                         .GroupBy(Function(p) p.padre_producto_id, Function(padre_producto_id, p) New With {.padre_producto_id = padre_producto_id, .Group = p}) _
                                                         .Select(
                                                                Function(j)

                                                                    Return j.Group.First.PadreProducto
                                                                End Function).ToList()

        Me.lst_Producto = lstProdCargadosOrder
    End Sub

    Public Sub FindProductos(Optional ByVal desc As String = "",
                             Optional ByVal cod As String = "",
                             Optional ByVal CodProv As String = "",
                             Optional ByVal Rubro As modEntities.rubro = Nothing,
                             Optional ByVal IncluirRubrosHijos As Boolean = True,
                             Optional ByVal black As List(Of modEntities.producto) = Nothing,
                             Optional ByVal baja As Integer = 0,
                             Optional ByVal MarcaID As Integer = 0)
        Dim RubId As Integer = 0
        Dim LstRub As String = ""
        ' A rubro counts only when its id is above 0. When children are included, the single-rubro
        ' argument becomes 0 and LstRub carries v_lstIdRubroHijos; otherwise the rubro id goes in
        ' and LstRub stays empty. Example: rubro 5 with IncluirRubrosHijos True passes 0 and the
        ' child id list; with False it passes 5 and "".
        If Not Rubro Is Nothing AndAlso Rubro.id > 0 Then
            RubId = Rubro.id
            If IncluirRubrosHijos Then LstRub = Rubro.v_lstIdRubroHijos
        End If
        Me.lst_Producto = modEntities.producto.FillListByFilter(getConn, desc, cod, CodProv, CInt(IIf(IncluirRubrosHijos, 0, RubId)), "", Nothing, LstRub, baja, MarcaID, False, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0)

        'verificar si el producto posee ultimo producto stk, es decir que por lo menos tenga existencias disponibles asociadas
        modEntities.producto.lstUltimosProdStock = modEntities.producto_stk.BuscarUltimosProductoStockByIds(Me.lst_Producto.Select(Function(p) p.id).Distinct.ToList)
        ' Products without a latest stock row are dropped from the results.
        Me.lst_Producto = Me.lst_Producto.FindAll(Function(x) x.v_UltimoProductoStock IsNot Nothing)

    End Sub
    ''' <summary>
    ''' Unlike FindProductos, a rubro with id 0 still sets RubId and LstRub, baja is a Boolean, and
    ''' no stock filter runs afterwards. black must not be Nothing, since the loop walks it
    ''' directly.
    ''' </summary>
    Public Sub FindProductosConBlack(ByVal black As List(Of modEntities.producto), _
                            Optional ByVal desc As String = "", _
                            Optional ByVal cod As String = "", _
                            Optional ByVal CodProv As String = "", _
                            Optional ByVal Rubro As modEntities.rubro = Nothing, _
                            Optional ByVal IncluirRubrosHijos As Boolean = True, _
                            Optional ByVal baja As Boolean = False, _
                            Optional ByVal MarcaID As Integer = 0)
        Dim RubId As Integer = 0
        Dim LstRub As String = ""
        Dim LstBlk As String = ""
        If Not Rubro Is Nothing Then
            RubId = Rubro.id
            If IncluirRubrosHijos Then LstRub = Rubro.v_lstIdRubroHijos
        End If
        ' Joins the excluded ids with commas and trims the trailing one. Example: products 3, 8
        ' and 12 give "3,8,12"; an empty list leaves "".
        For Each p As modEntities.producto In black
            LstBlk &= p.id & ","
        Next
        If LstBlk.Length > 0 Then LstBlk = LstBlk.Substring(0, LstBlk.Length - 1)
        Me.lst_Producto = modEntities.producto.FillListByFilter(getConn, desc, cod, CodProv, (IIf(IncluirRubrosHijos, 0, RubId)), LstBlk, Nothing, LstRub, baja, MarcaID, False, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0)
    End Sub

    ''' <summary>
    ''' Loads the property rows of every product currently in lst_Producto in one call; run it after
    ''' a Find method and before FiltrarProductosPorPropiedades, which reads the result.
    ''' </summary>
    Public Sub FindPropiedadesProductos()
        Dim LstProdId As List(Of Integer) = Me.lst_Producto.Select(Function(x) x.id).ToList
        Me.lst_PropiedadProducto = modEntities.propiedad_producto.FillListByProductoIds(LstProdId, getConn)

    End Sub

    ''' <summary>
    ''' With no criteria the list is left unchanged. Otherwise a product stays only if each
    ''' criterion matches at least one of its property rows. A row matches when the criterion name
    ''' is blank or the row's property name contains it, and the criterion value is blank or the
    ''' row's value contains it, compared in upper case. Example: criterion COLOR and ROJO keeps a
    ''' product with a row named Color valued "rojo oscuro".
    ''' </summary>
    Public Sub FiltrarProductosPorPropiedades()
        If Me.lst_FiltroPropiedadValor.Count > 0 Then
            Dim lstProdEliminar As New List(Of modEntities.producto)
            For Each P As modEntities.producto In Me.lst_Producto
                ' Each product's own rows are picked out of the bulk list loaded by
                ' FindPropiedadesProductos and attached to it.
                P.lst_PropiedadProducto = Me.lst_PropiedadProducto.FindAll(Function(x) x.producto_id = P.id).ToList
                For Each FPV As modEntities.propiedad_valor In Me.lst_FiltroPropiedadValor
                    ' Sin_Acentos is applied to the criterion text only, not to the stored
                    ' property name or value.
                    If Not P.lst_PropiedadProducto.Exists(Function(x) ((FPV.v_PropiedadNombre.Trim = "" OrElse x.vNombreProp.ToUpper.Contains(FuncUtiles.Sin_Acentos(FPV.v_PropiedadNombre.ToUpper)))) And ((FPV.nombre.Trim = "") OrElse x.valor.ToUpper.Contains(FuncUtiles.Sin_Acentos(FPV.nombre.ToUpper)))) Then
                        lstProdEliminar.Add(P)
                        Exit For 'para evitar controlar otras propiedades en este producto ya que con los datos puestos sabemos que se eliminara de la lista de resultados
                    End If
                Next
            Next
            ' Except works as a set difference, so it also collapses duplicate references left in
            ' lst_Producto.
            Me.lst_Producto = Me.lst_Producto.Except(lstProdEliminar).ToList
        End If
    End Sub

    ''' <summary>
    ''' Leaves of the tree from GetArbolRubros, meaning rubros whose v_lst_Hijos is empty. It shares
    ''' its cache with TreeRubros.
    ''' </summary>
    Public ReadOnly Property TreeRubrosHojas(Optional ByVal incluirItemTodos As Boolean = False) As List(Of rubro)
        Get
            If _treeRubros Is Nothing Then
                _treeRubros = New List(Of rubro)
                _treeRubros = Me.GetArbolRubros(0, "", incluirItemTodos).Where(Function(r) r.v_lst_Hijos.Count = 0).ToList
            End If
            Return _treeRubros
        End Get
    End Property

    Public ReadOnly Property TreeRubros(Optional ByVal incluirItemTodos As Boolean = False) As List(Of rubro)
        Get
            If _treeRubros Is Nothing Then
                _treeRubros = New List(Of rubro)
                _treeRubros = Me.GetArbolRubros(0, "", incluirItemTodos)
            End If
            Return _treeRubros
        End Get
    End Property

    ''' <summary>
    ''' Depth-first, parent-first walk over lst_Rubro starting at the children of Id (0 gives the
    ''' roots). Each visited rubro gets DescripcionModif set to its full path joined with " -&gt; ",
    ''' changing the shared rubro objects. Example: root "Ropa" with child "Camisas" yields "Ropa",
    ''' then "Ropa -&gt; Camisas".
    ''' </summary>
    Public Function GetArbolRubros(ByVal Id As Integer, ByVal Separador As String, Optional ByVal incluirItemTodos As Boolean = False) As List(Of modEntities.rubro)
        Dim rubtodos As modEntities.rubro
        Dim LstRetorno As New List(Of rubro)
        If incluirItemTodos Then
            rubtodos = New modEntities.rubro
            rubtodos.DescripcionModif = "(TODOS)"
            LstRetorno.Add(rubtodos)
        End If
        Dim LstRubHijos As List(Of rubro) = Me.lst_Rubro.Where(Function(x) x.rubro_padre_id = Id).Select(Function(x) x).ToList
        For Each Rub As modEntities.rubro In LstRubHijos
            Rub.DescripcionModif = Separador & Rub.descripcion
            LstRetorno.Add(Rub)
            LstRetorno.AddRange(GetArbolRubros(Rub.id, Rub.DescripcionModif & " -> "))
        Next
        Return LstRetorno
    End Function

    ''' <summary>
    ''' Same walk and path labels as GetArbolRubros, but only rubros with an empty v_lst_Hijos are
    ''' added; the walk still goes down through every inner rubro to reach its leaves.
    ''' </summary>
    Public Function GetArbolRubrosHojas(ByVal Id As Integer, ByVal Separador As String, Optional ByVal incluirItemTodos As Boolean = False) As List(Of modEntities.rubro)
        Dim rubtodos As modEntities.rubro
        Dim LstRetorno As New List(Of rubro)
        If incluirItemTodos Then
            rubtodos = New modEntities.rubro
            rubtodos.DescripcionModif = "(TODOS)"
            LstRetorno.Add(rubtodos)
        End If
        Dim LstRubHijos As List(Of rubro) = Me.lst_Rubro.Where(Function(x) x.rubro_padre_id = Id).Select(Function(x) x).ToList
        For Each Rub As modEntities.rubro In LstRubHijos
            Rub.DescripcionModif = Separador & Rub.descripcion
            If Rub.v_lst_Hijos.Count = 0 Then
                LstRetorno.Add(Rub)
            End If
            LstRetorno.AddRange(GetArbolRubrosHojas(Rub.id, Rub.DescripcionModif & " -> "))
        Next
        Return LstRetorno
    End Function

    ''' <summary>
    ''' Case-insensitive search on the full path labels of the shared tree, so text matching a
    ''' parent also matches each of its children. The found rubro joins lst_BlkRubros, so the next
    ''' call with the same text returns the next match; Nothing means no unvisited match is left.
    ''' </summary>
    Public Function EncontrarRubro(ByVal texto As String) As rubro
        For Each r In modEntities.ClsEnumerados.Instancia.TreeRubros(False, Nothing)
            If r.DescripcionModif.ToLower.Contains(texto.ToLower) AndAlso Not Me.lst_BlkRubros.Exists(Function(x) x.id = r.id) Then
                Me.lst_BlkRubros.Add(r)
                Return r
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' With no rubro, or a root, returns all roots. Otherwise returns the rubro's parent together
    ''' with every rubro sharing that parent, which includes objRub itself. Example: a rubro whose
    ''' parent is 4 yields rubro 4 and all children of 4.
    ''' </summary>
    Public Function CargarListaPadres(Optional ByVal objRub As modEntities.rubro = Nothing) As List(Of modEntities.rubro)
        If objRub Is Nothing OrElse objRub.rubro_padre_id = 0 Then
            Return Me.lst_Rubro.Where(Function(objeto) objeto.rubro_padre_id = 0).Select(Function(objeto) objeto).ToList()
        Else
            Return Me.lst_Rubro.Where(Function(objeto) objeto.id = objRub.rubro_padre_id Or objeto.rubro_padre_id = objRub.rubro_padre_id).Select(Function(objeto) objeto).ToList()
        End If
    End Function

    ''' <summary>
    ''' True when no rubro in lst_Rubro names obRub as its parent, that is, it is a leaf in the
    ''' loaded list.
    ''' </summary>
    Public Function VerificarRubros(ByVal obRub As modEntities.rubro) As Boolean
        Dim lista As List(Of modEntities.rubro)
        lista = Me.lst_Rubro.Where(Function(o) obRub.id = o.rubro_padre_id).ToList
        If lista.Count > 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Marking the value "U" only records the edit; PersistirPropiedades writes it later.
    ''' </summary>
    Public Sub UpdatePropiedadValor(ByVal Nombre As String, ByVal Codigo As String, ByVal pv As modEntities.propiedad_valor)
        pv.EstadoFila = "U"
        pv.nombre = Nombre
        pv.codigo = Codigo
    End Sub

    ''' <summary>
    ''' New values are marked "N", which is how PersistirPropiedades tells them apart and inserts
    ''' them instead of updating.
    ''' </summary>
    Public Sub AddPropiedadValor(ByVal Nombre As String, ByVal Codigo As String)
        Dim npv As New modEntities.propiedad_valor
        npv.EstadoFila = "N"
        npv.nombre = Nombre
        npv.codigo = Codigo
        Me.Propiedad.lst_PropiedadValor.Add(npv)
    End Sub

    ''' <summary>
    ''' The value moves to lst_propiedad_valor_remove so PersistirPropiedades can check which
    ''' products use it before deleting it.
    ''' </summary>
    Public Sub RemovePropiedadValir(ByVal Pv As modEntities.propiedad_valor)
        Pv.EstadoFila = "D"
        Me.Propiedad.lst_propiedad_valor_remove.Add(Pv)
        Me.Propiedad.lst_PropiedadValor.Remove(Pv)
    End Sub

    ''' <summary>
    ''' Saves Me.Propiedad under Me.Rubro within the caller's transaction. A new property (id 0) is
    ''' inserted together with its values; one with a positive id is deleted when marked "D" and
    ''' updated otherwise. A cancelled confirmation throws, and the caller must roll back.
    ''' </summary>
    Public Sub PersistirPropiedades()
        With Me.Propiedad
            .rubro_id = Me.Rubro.id
            If .id = 0 Then
                .id = .Insert(getConn, gettrn)
                ' SELECCION and MULTIPLE properties store the values listed by the user; any other
                ' type gets one value named after the property itself. Each value takes its id
                ' from LastIDPropiedadValor read just before its insert.
                If .tipo = "SELECCION" Or .tipo = "MULTIPLE" Then
                    For Each pv As modEntities.propiedad_valor In .lst_PropiedadValor
                        pv.propiedad_id = .id
                        pv.id = .LastIDPropiedadValor
                        pv.Insert(getConn, gettrn)
                    Next
                Else
                    Dim pv As New modEntities.propiedad_valor
                    pv.propiedad_id = .id
                    pv.nombre = .nombre
                    pv.id = .LastIDPropiedadValor
                    pv.Insert(getConn, gettrn)
                End If

                Me.Rubro.lst_Propiedad.Add(Me.Propiedad)

            ElseIf .id > 0 Then
                ' Product rows and stock rows using the property are confirmed and deleted first,
                ' then its values, then the property, so no row is left pointing at a deleted
                ' parent.
                If .EstadoFila = "D" Then

                    Me.ControlarEliminacionPropiedad(Me.Propiedad.lst_PropiedadProducto)

                    Me.ControlarEliminacionPropiedad(Me.Propiedad.lst_PropiedadProducto_stk)

                    For Each pv As modEntities.propiedad_valor In .lst_PropiedadValor
                        pv.Delete(getConn, gettrn)
                    Next
                    .Delete(getConn, gettrn)
                    Me.Rubro.lst_Propiedad.Remove(Me.Propiedad)

                Else
                    .Update(getConn, gettrn)
                    ' Product rows are matched to a removed value by propiedad_valor_id, but stock
                    ' rows by their valor text equal to the value's name.
                    For Each ppv As modEntities.propiedad_valor In .lst_propiedad_valor_remove
                        'buscar si existen objetos con este valor de propiedad
                        Dim lst_pp_remove As List(Of modEntities.propiedad_producto) = .lst_PropiedadProducto.FindAll(Function(x) x.propiedad_valor_id = ppv.id)
                        Me.ControlarEliminacionValor(lst_pp_remove, ppv.nombre)
                        Dim lst_pp_stk_remove As List(Of modEntities.propiedad_producto_stk) = .lst_PropiedadProducto_stk.FindAll(Function(x) x.valor = ppv.nombre)
                        Me.ControlarEliminacionValor(lst_pp_stk_remove, ppv.nombre)
                        ppv.Delete(getConn, gettrn)
                    Next
                    ' After removals, values marked "N" are inserted and all others updated,
                    ' including ones left unchanged.
                    For Each pv As modEntities.propiedad_valor In .lst_PropiedadValor
                        If pv.EstadoFila = "N" Then
                            pv.propiedad_id = .id
                            pv.id = .LastIDPropiedadValor
                            pv.Insert(getConn, gettrn)
                        Else
                            pv.Update(getConn, gettrn)
                        End If
                    Next
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' The parameter is untyped, so Count and Delete are bound at run time and the method accepts
    ''' both the product-row and stock-row lists. An empty list does nothing; on Yes each row is
    ''' deleted in gettrn, and on No an exception stops the save.
    ''' </summary>
    Private Sub ControlarEliminacionPropiedad(ByVal lista)
        If lista.Count > 0 Then
            If MessageBox.Show("Atencion, existen " & lista.Count & " Productos con esta propiedad" & vbNewLine & "¿Esta seguro que desea eliminar la propiedad?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                For Each pp In lista
                    pp.Delete(getConn, gettrn)
                Next
            Else
                Throw New Exception("Operacion cancelada por el Usuario")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same late-bound pattern as ControlarEliminacionPropiedad, with the value's name shown in the
    ''' prompt; refusing throws so the caller rolls back the whole save.
    ''' </summary>
    Private Sub ControlarEliminacionValor(ByVal lista, ByVal nombre)
        If lista.Count > 0 Then
            If MessageBox.Show("Atención, existen " & lista.Count & " Productos con el valor '" & nombre & "'." & vbNewLine & "¿Está seguro que desea eliminar este valor?", "Eliminar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                For Each pp In lista
                    pp.Delete(getConn, gettrn)
                Next
            Else
                Throw New Exception("Operacion cancelada por el Usuario")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts on Rubro.EstadoFila: "N" inserts and adds it to lst_Rubro, "U" updates, "D" deletes in
    ''' cascade, and any other state does nothing. The cascade removes, per property, stock rows,
    ''' product rows and values before the property, and all properties before the rubro itself.
    ''' </summary>
    Public Sub PersistirRubro()
        With Me.Rubro
            If .EstadoFila = "N" Then
                .id = .Insert(getConn, gettrn)
                Me.lst_Rubro.Add(Me.Rubro)
            ElseIf .EstadoFila = "U" Then
                .Update(getConn, gettrn)
            ElseIf .EstadoFila = "D" Then
                For Each prp As modEntities.propiedad In .lst_Propiedad
                    For Each ppstk As modEntities.propiedad_producto_stk In prp.lst_PropiedadProducto_stk
                        ppstk.Delete(getConn, gettrn)
                    Next
                    For Each ppp As modEntities.propiedad_producto In prp.lst_PropiedadProducto
                        ppp.Delete(getConn, gettrn)
                    Next
                    For Each pv As modEntities.propiedad_valor In prp.lst_PropiedadValor
                        pv.Delete(getConn, gettrn)
                    Next
                    prp.Delete(getConn, gettrn)
                Next
                .Delete(getConn, gettrn)
            End If
        End With

        ' Removal from the local list happens only after the deletes were issued, outside the With
        ' block.
        If Me.Rubro.EstadoFila = "D" Then
            Me.lst_Rubro.Remove(Me.Rubro)
        End If

    End Sub

    ''' <summary>
    ''' Loads the stock rows of the current product into lst_Producto_stk; the result reports
    ''' whether Producto.lst_Producto_stk holds any rows.
    ''' </summary>
    Public Function cargarlistaproductosstk() As Boolean
        lst_Producto_stk = ProductoStk.FillListByProducto(Producto.id, 0, "", 0, "")
        If Producto.lst_Producto_stk.Count > 0 Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Reloads the current product's stock rows and sets the same utilidad on each inside one
    ''' transaction; any error rolls back all of them and returns False.
    ''' </summary>
    Public Function PersistirUtilidadPorProducto(ByVal util As Decimal) As Boolean

        IniciarTrn()
        Try
            Producto.lst_Producto_stk = ProductoStk.FillListByProducto(Producto.id, 0, "", 0, "")
            For Each pd As modEntities.producto_stk In Producto.lst_Producto_stk
                pd.utilidad = util
                pd.InsertUpdate(getConn, gettrn)
            Next
            MessageBox.Show("El precio se ha actualizado con éxito", "Confirmación", MessageBoxButtons.OK)
            gettrn.Commit()
            Return True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show("Ocurrio un Error " & vbNewLine & ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends every descendant of rp to lst_RubrosHijos, depth-first, without clearing it first,
    ''' so repeated calls accumulate. The rubro_padre_id &gt; 0 test means rp with id 0 adds
    ''' nothing.
    ''' </summary>
    Private Sub listarRubrosHijos(ByVal rp As modEntities.rubro)
        Dim lst As List(Of modEntities.rubro) = Me.lst_Rubro.Where(Function(objeto) objeto.rubro_padre_id = rp.id And objeto.rubro_padre_id > 0).Select(Function(objeto) objeto).ToList()
        For Each R As modEntities.rubro In lst
            Me.lst_RubrosHijos.Add(R)
            Me.listarRubrosHijos(R)
        Next
    End Sub


    ''' <summary>
    ''' Applies the utilidad to whatever lst_Producto_stk already holds, so fill that list first; an
    ''' empty list commits nothing and still shows the success message.
    ''' </summary>
    Public Function PersistirUtilidadPorRubro(ByVal util As Decimal) As Boolean

        IniciarTrn()
        Try
            For Each pd As modEntities.producto_stk In Me.lst_Producto_stk
                pd.utilidad = util
                pd.InsertUpdate(getConn, gettrn)
            Next
            MessageBox.Show("El/los precio/s se ha actualizado con éxito", "Confirmación", MessageBoxButtons.OK)
            gettrn.Commit()
            Return True
        Catch ex As Exception
            gettrn.Rollback()
            MessageBox.Show("Ocurrio un Error " & vbNewLine & ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the getMarcas method of the producto entity, not this class's getMarcas, and adds each
    ''' returned item as an autocomplete entry.
    ''' </summary>
    Public Function FindMarcas() As AutoCompleteStringCollection
        Dim lstN As New AutoCompleteStringCollection
        For Each nombre In Producto.getMarcas
            lstN.Add(nombre)
        Next
        Return lstN

    End Function

    ''' <summary>
    ''' Recursive, root first, joined by single spaces. Example: "Ropa", then "Camisas", then "Manga
    ''' larga" gives "Ropa Camisas Manga larga".
    ''' </summary>
    Public Function ArmarDescripcionRubro(ByVal R As modEntities.rubro) As String
        If R.rubro_padre_id = 0 Then Return R.descripcion
        Return ArmarDescripcionRubro(R.Rubro_padre) & " " & R.descripcion
    End Function

    ''' <summary>
    ''' Copies the descriptive fields of the loaded product onto the stock row, typically right
    ''' after FillProductoByCod filled ProductoStk.Producto.
    ''' </summary>
    Public Sub cargarProdInStk()
        With ProductoStk.Producto
            Me.ProductoStk.descripcion = .descripcion
            Me.ProductoStk.marca = .marca
            Me.ProductoStk.cod_bar = .cod_bar
            Me.ProductoStk.cod_bar_proveedor = .cod_bar_proveedor
            Me.ProductoStk.detalles = .detalles
            Me.ProductoStk.stockminimo = .stockminimo
            Me.ProductoStk.garantia = .garantia
            Me.ProductoStk.rubro_id = .rubro_id
        End With
    End Sub

    ''' <summary>
    ''' Only products marked "U" are written; ToList takes a snapshot before the updates run.
    ''' </summary>
    Public Sub UpdateProductos()
        For Each p As modEntities.producto In Me.lst_Producto.Where(Function(prod) prod.EstadoFila = "U").ToList
            p.Update(getConn, gettrn)
        Next
    End Sub

    ''' <summary>
    ''' Name and value are trimmed and upper-cased before they become a criterion for
    ''' FiltrarProductosPorPropiedades.
    ''' </summary>
    Public Sub AgregarFiltroProp(ByVal nombreProp As String, ByVal valorProp As String)
        Dim PV As New modEntities.propiedad_valor
        PV.Propiedad.nombre = nombreProp.ToUpper.Trim
        PV.nombre = valorProp.ToUpper.Trim
        Me.lst_FiltroPropiedadValor.Add(PV)
    End Sub

    ''' <summary>
    ''' Runs on the session connection with no transaction, so each change is committed on its own
    ''' and kept apart from this class's gettrn. The shared lstMarca is updated to match, and
    ''' lst_Marca then points to that same shared list.
    ''' </summary>
    Public Sub PersistirMarca()
        With Me.Marca
            If .EstadoFila = "N" Then
                .Insert(modEntities.ClsVariablesSesion.Instancia.getConn, Nothing)
                modEntities.ClsEnumerados.Instancia.lstMarca.Add(Me.Marca)
            ElseIf .EstadoFila = "U" Then
                .Update(modEntities.ClsVariablesSesion.Instancia.getConn, Nothing)
            ElseIf .EstadoFila = "D" Then
                .Delete(modEntities.ClsVariablesSesion.Instancia.getConn, Nothing)
                modEntities.ClsEnumerados.Instancia.lstMarca.Remove(Me.Marca)
            End If
        End With
        Me.lst_Marca = modEntities.ClsEnumerados.Instancia.lstMarca
    End Sub

    ''' <summary>
    ''' Soft delete: baja takes the current time, or the fixed 1900-01-01 00:00:00 to restore the
    ''' product. As in SaveProducto, differences from the stored copy are logged before the update,
    ''' all within the caller's transaction.
    ''' </summary>
    Public Sub EliminarProductos(ByVal P As modEntities.producto, Optional ByVal eliminar As Boolean = True)
        If eliminar Then
            P.baja = FechaHora
        Else
            P.baja = "1900-01-01 00:00:00"
        End If
        Dim pActual As New modEntities.producto
        pActual.FillByproducto(P.id, getConn)
        Dim xCompare As New modFunciones.ClsDiffObject(pActual, P)
        If xCompare.vDiferenciasEnLinea.Length > 0 Then
            Dim xLog As New modEntities.log("ACTUALIZACION PRODUCTO", "producto", P.id, xCompare.vDiferenciasEnLinea)
            xLog.Insert(getConn, gettrn)
        End If
        P.Update(getConn, gettrn)
    End Sub

    ''' <summary>
    ''' A placeholder branch with id 0 heads the list, followed by the shared branches in their
    ''' existing order.
    ''' </summary>
    Public Function CargarSucursales() As List(Of modEntities.sucursal)
        Dim lstSuc As New List(Of modEntities.sucursal)
        Dim S As New modEntities.sucursal
        S.id = 0
        S.nombre = "-- TODAS LAS SUCURSALES --"
        lstSuc.Add(S)
        lstSuc.AddRange(modEntities.ClsEnumerados.Instancia.lst_Sucursal.Select(Function(su) su))

        Return lstSuc
    End Function

    ''' <summary>
    ''' Moves stock from a parent product into its children. The parent's quantity drops by
    ''' cantFraccionar and an outgoing movement is recorded; each child with v_Ingresar above 0
    ''' gains that amount at the destination depot and an incoming movement is recorded. Example:
    ''' parent at 10 split by 2 leaves 8; child A with 12 to receive and 5 already there ends at 17.
    ''' </summary>
    Public Sub FraccionarProductos(ByVal Padre As modEntities.producto, ByVal PadreCantidad As modEntities.producto_cantidad, ByVal cantFraccionar As Decimal, ByVal depositoIdDestino As Integer)
        Try
            PadreCantidad.cantidad -= cantFraccionar
            PadreCantidad.Update(getConn, gettrn)

            Dim mc As New modEntities.movimiento_cantidad
            mc.movimiento_estado_id = modEntities.movimiento_estado.getIdEstado("FRACCIONADO EGRESO", "EGRESO")
            mc.fechahora = FechaHora
            mc.cantidad = cantFraccionar
            mc.producto_id = Padre.id
            mc.deposito_id = PadreCantidad.deposito_id
            mc.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            mc.EstadoFila = "N"
            mc.Insert(getConn, gettrn)

            For Each HIJOS As modEntities.producto In Padre.lst_HijoProducto.Where(Function(hi) hi.v_Ingresar > 0).ToList
                Dim PC As New modEntities.producto_cantidad
                ' The child's existing quantity row for the destination depot is updated; when it
                ' has none, a new row is inserted.
                If HIJOS.v_lstProductoCantidadSucursal.Find(Function(x) x.deposito_id = depositoIdDestino) IsNot Nothing Then
                    PC = HIJOS.v_lstProductoCantidadSucursal.Find(Function(x) x.deposito_id = depositoIdDestino)
                    PC.cantidad += HIJOS.v_Ingresar
                    PC.Update(getConn, gettrn)
                Else
                    PC.deposito_id = depositoIdDestino
                    PC.producto_id = HIJOS.id
                    PC.cantidad = HIJOS.v_Ingresar
                    PC.Insert(getConn, gettrn)
                End If


                Dim mci As New modEntities.movimiento_cantidad
                mci.cantidad = HIJOS.v_Ingresar
                mci.producto_id = HIJOS.id
                mci.deposito_id = depositoIdDestino
                mci.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                mci.EstadoFila = "N"
                mci.movimiento_estado_id = modEntities.movimiento_estado.getIdEstado("FRACCIONADO INGRESO", "INGRESO")
                mci.Insert(getConn, gettrn)
            Next

        Catch ex As Exception
            ' Errors are rethrown as a plain Exception carrying the same message, and the caller's
            ' transaction is left for the caller to roll back.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub CargarMovimientos()
        ' Loads every movement of the current product in the current depot, using the full date
        ' range, then fetches the related invoices and delivery notes in two batch calls by
        ' distinct id.
        Me.lst_Movimiento = modEntities.movimiento.FillMovimientosByFechasSucursal(getConn, Date.MinValue, Date.MaxValue, 0, Producto.id, Deposito.id, 0, False, 0)
        Dim lstFact = modEntities.factura.FillListByIds(Me.lst_Movimiento.Select(Function(m) m.factura_id).Distinct.ToList, getConn)
        Dim lstRtos = modEntities.remito.FillListByIds(Me.lst_Movimiento.Select(Function(m) m.remito_id).Distinct.ToList, getConn)
        For Each m As modEntities.movimiento In Me.lst_Movimiento
            ' A movement with an invoice gets only the invoice attached; its delivery note is
            ' attached only when it has no invoice.
            If m.factura_id > 0 Then
                m.Factura = lstFact.Find(Function(x) x.id = m.factura_id)
            ElseIf m.remito_id > 0 Then
                m.Remito = lstRtos.Find(Function(x) x.id = m.remito_id)
            End If
        Next
    End Sub

    Private _lstProductosFiltrados As List(Of modEntities.producto)

    Public Property lstProductosFiltrados() As List(Of modEntities.producto)
        Get
            If _lstProductosFiltrados Is Nothing Then
                _lstProductosFiltrados = New List(Of modEntities.producto)
            End If
            Return _lstProductosFiltrados
        End Get
        Set(ByVal Value As List(Of modEntities.producto))
            _lstProductosFiltrados = Value
        End Set
    End Property
    Public Function CargarListaPromocionCategoria() As List(Of modEntities.promocion)
        Return modEntities.promocion.FillListAplicableCliente_categoria(getConn)
    End Function

    ''' <summary>
    ''' A positive rubroId requires an exact match, otherwise any product with a rubro above 0 is
    ''' kept; a positive marcaId requires an exact match, otherwise any brand id of 0 or more
    ''' passes. Example: (0, 3) keeps products that have some rubro and brand 3.
    ''' </summary>
    Public Sub CargarListasProductosFiltrados(ByVal rubroId As Integer, ByVal marcaId As Integer)
        Me.lstProductosFiltrados = Me.lst_Producto.Where(Function(p) If(rubroId > 0, p.rubro_id = rubroId, p.rubro_id > 0) And If(marcaId > 0, p.marca_id = marcaId, p.marca_id > 0 Or p.marca_id = 0)).ToList
    End Sub
    Public Sub CargarListasParaFiltro()
        lst_Rubro = Nothing
        Dim todos As New modEntities.rubro
        todos.descripcion = "(TODOS)"
        lst_Rubro.Add(todos)

        lst_Marca = Nothing
        Dim todosM As New modEntities.marca
        todosM.descripcion = "(TODOS)"
        lst_Marca.Add(todosM)

        For Each p As modEntities.producto In Me.lst_Producto
            If Not lst_Rubro.Exists(Function(x) x Is p.Rubro) Then lst_Rubro.Add(p.Rubro)
            If Not lst_Marca.Exists(Function(x) x Is p.MarKa) Then lst_Marca.Add(p.MarKa)
        Next
    End Sub
    ''' <summary>
    ''' Builds an unbound grid with four columns sharing one cell template; the header texts Codigo,
    ''' Precio and Mayorista are the names ControlarColumnas requires in an imported table.
    ''' </summary>
    Public Function ArmarGrillaFormatos(ByVal celdatemplate As DataGridViewCell) As DataGridView
        Dim dgv As New DataGridView
        Dim col As New DataGridViewColumn
        col.DataPropertyName = "cod_bar"
        col.Name = "Codigo"
        col.HeaderText = "Codigo"
        col.SortMode = DataGridViewColumnSortMode.Automatic
        col.CellTemplate = celdatemplate
        dgv.Columns.Insert(dgv.Columns.Count, col)

        col = New DataGridViewColumn
        col.DataPropertyName = "descripcion"
        col.Name = "descripcion"
        col.HeaderText = "Descripcion"
        col.SortMode = DataGridViewColumnSortMode.Automatic
        col.CellTemplate = celdatemplate
        dgv.Columns.Insert(dgv.Columns.Count, col)

        col = New DataGridViewColumn
        col.DataPropertyName = "v_Precio"
        col.Name = "v_Precio"
        col.HeaderText = "Precio"
        col.SortMode = DataGridViewColumnSortMode.Automatic
        col.CellTemplate = celdatemplate
        dgv.Columns.Insert(dgv.Columns.Count, col)

        col = New DataGridViewColumn
        col.DataPropertyName = "v_PrecioMayorista"
        col.Name = "v_PrecioMayorista"
        col.HeaderText = "Mayorista"
        col.SortMode = DataGridViewColumnSortMode.Automatic
        col.CellTemplate = celdatemplate
        dgv.Columns.Insert(dgv.Columns.Count, col)

        Return dgv
    End Function
    ''' <summary>
    ''' Rebuilds lst_Producto from an imported table. Each row is looked up by barcode, and an
    ''' unknown code throws at once, leaving the products added so far in lst_Producto. Products
    ''' without a latest stock row are skipped. A changed Precio becomes v_PrecioModificado, and a
    ''' changed Mayorista updates or creates the product's line in the promotion named "Mayorista".
    ''' </summary>
    Public Sub ImportarExcel(ByVal T As DataTable)
        Dim codigo As String = ""
        Dim error_Columnas As String = ""
        error_Columnas = ControlarColumnas(T)

        If error_Columnas.Length = 0 Then
            Me.lst_Producto.Clear()
            For Each fr As DataRow In T.Rows
                codigo = fr("Codigo")
                Dim pro As New producto
                pro.FillproductoByCodBar(codigo, modEntities.ClsVariablesSesion.Instancia.getConn)
                If pro.id = 0 Then
                    Throw New Exception("No se encontró el producto con el codigo de barra " & codigo & ". Por favor corregir para poder procesar.")
                End If
                If Not pro.v_UltimoProductoStock Is Nothing Then
                    If Not fr.IsNull("Precio") AndAlso pro.v_Precio <> fr("Precio") Then pro.v_PrecioModificado = fr("Precio")
                    If Not fr.IsNull("Mayorista") AndAlso pro.v_PrecioMayorista <> fr("Mayorista") Then
                        pro.v_PrecioMayoristaModificado = fr("Mayorista")
                        Dim lin As New promocion_linea
                        ' The promotion is found by its exact description "Mayorista"; if none
                        ' exists, reading .id fails and the import stops.
                        Dim promoMayorista As Integer = modEntities.ClsEnumerados.Instancia.lstPromocion.Find(Function(x) x.descripcion = "Mayorista").id
                        If pro.lst_Promocion_linea.Count > 0 AndAlso pro.lst_Promocion_linea.Find(Function(x) x.promocion_id = promoMayorista) IsNot Nothing Then
                            lin = pro.lst_Promocion_linea.Find(Function(x) x.promocion_id = promoMayorista)
                        Else
                            lin.producto_id = pro.id
                            lin.promocion_id = promoMayorista
                            lin.descripcion = pro.descripcion
                            lin.tipo = "IMPORTE"
                            pro.lst_Promocion_linea.Add(lin)
                        End If
                        'se le asigna el precio MAYORISTA al descuento a aplicar sobre el producto para que quede en el pverte el precio mayorista
                        If pro.v_PrecioModificado > 0 Then
                            lin.descuento = pro.v_PrecioModificado - pro.v_PrecioMayoristaModificado
                        ElseIf pro.v_Precio > 0 Then
                            lin.descuento = pro.v_Precio - pro.v_PrecioMayoristaModificado
                        End If
                    End If

                    Me.lst_Producto.Add(pro)
                End If
            Next
        Else
            Throw New Exception("Error en el formato Excel. Falta la columna " & error_Columnas & ". Por favor corregir para poder procesar.")
        End If
    End Sub
    ''' <summary>
    ''' Returns the first missing column, checked in the order Codigo, Precio, Mayorista, or an
    ''' empty string when all three are present.
    ''' </summary>
    Private Function ControlarColumnas(ByVal Ta As DataTable) As String
        With Ta
            If Not .Columns.Contains("Codigo") Then
                Return "Codigo"
            ElseIf Not .Columns.Contains("Precio") Then
                Return "Precio"
            ElseIf Not .Columns.Contains("Mayorista") Then
                Return "Mayorista"
            End If
            Return ""
        End With
    End Function
    ''' <summary>
    ''' Lists at most 20 products by DescMarc and summarises the rest. Example: 25 selected rows
    ''' show 20 names followed by "y 5 mas...". tipo and tipocalculo are inserted into the question
    ''' exactly as passed.
    ''' </summary>
    Public Function ArmarMensajeActualizacion(ByVal filas As DataGridViewSelectedRowCollection, ByVal tipo As String, ByVal tipocalculo As String) As String
        Dim mensaje As String = ""
        Dim i As Integer = 0

        For Each fila As DataGridViewRow In filas
            i += 1
            Dim texto As String = ""
            texto = CType(fila.DataBoundItem, modEntities.producto).DescMarc
            mensaje &= texto & vbNewLine
            If i = 20 Then
                If filas.Count > 20 Then mensaje &= "y " & filas.Count - 20 & " mas... "
                Exit For
            End If
        Next
        Return "¿Está seguro que desea " & tipo & " el " & tipocalculo & " de los siguientes " & filas.Count & " productos seleccionados?" & vbNewLine & mensaje
    End Function

    ''' <summary>
    ''' Each selected row's product becomes Me.Producto in turn, so Producto ends as the last one
    ''' processed. Stock prices change only when a new price above 0 was set, while promotion lines
    ''' are always checked. Everything runs in the caller's transaction.
    ''' </summary>
    Public Sub PersistirPreciosActualizados(ByVal filas As DataGridViewSelectedRowCollection, ByVal Promocion As modEntities.promocion)
        'obtengo solo las filas seleccionadas
        For Each fila As DataGridViewRow In filas
            Producto = CType(fila.DataBoundItem, modEntities.producto)
            Dim fechaActual As Date = FechaHora
            If Producto.v_PrecioModificado > 0 Then
                'actualiza los productos stk
                ActualizarProductosStock(Producto, fechaActual)
            End If
            'actualiza el producto
            ActualizarProductosPromociones(Producto, fechaActual, Promocion)

        Next

    End Sub


    ''' <summary>
    ''' With no saved promotion lines, every line in memory is written. Otherwise lines are written
    ''' only when the total discount differs from the saved total. Example: saved lines summing to
    ''' 20 and new lines summing to 20 write nothing, even if the lines differ in other fields.
    ''' </summary>
    Private Sub ActualizarProductosPromociones(ByVal Prod As modEntities.producto, ByVal fechaHora As Date, ByVal Promocion As modEntities.promocion)
        Dim lstProdPromoSaved As New List(Of modEntities.promocion_linea)
        lstProdPromoSaved = modEntities.promocion_linea.FillListByProductoEmpresaSesion(Prod.id, getConn)

        If lstProdPromoSaved.Count = 0 Then
            'si el producto no tiene promocion con descuento, inserto la promocion con el nuevo precio
            For Each pl As modEntities.promocion_linea In Prod.lst_Promocion_linea
                pl.InsertUpdate(getConn, gettrn)
            Next
        ElseIf Prod.lst_Promocion_linea.Sum(Function(pl) pl.descuento) <> lstProdPromoSaved.Sum(Function(pl) pl.descuento) Then
            'si el producto tiene promocion con descuento y existe alguna diferencia entre los valores a cargar y lo que tiene seteado, hago updates
            For Each pl As modEntities.promocion_linea In Prod.lst_Promocion_linea
                pl.InsertUpdate(getConn, gettrn)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Sets the new price on the product's stock rows through producto_stk.UpdatePrecio, then
    ''' updates the latest stock row too when its price differs, so that in-memory copy carries the
    ''' new price as well.
    ''' </summary>
    Public Sub ActualizarProductosStock(ByVal Prod As modEntities.producto, ByVal fechaHora As Date)
        modEntities.producto_stk.UpdatePrecio(Prod.v_PrecioModificado, Prod.id, getConn, gettrn)
        If Prod.v_UltimoProductoStock IsNot Nothing AndAlso Prod.v_UltimoProductoStock.precio <> Prod.v_PrecioModificado Then
            Dim stk As producto_stk
            stk = Prod.v_UltimoProductoStock
            stk.precio = Prod.v_PrecioModificado
            stk.Update(getConn, gettrn)
        End If
    End Sub
End Class
