Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A line of a sales document: a stock unit, a product, a service, a repair order or a
    ''' promotion; cantidad by precio (net of VAT) less bonificacion plus interes, and VAT at iva
    ''' percent on that.
    ''' </summary>
    Public Class factura_linea
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property producto_id As Integer
        Public Property producto_stk_id As Integer
        Public Property servicio_id As Integer
        Public Property orden_id As Integer
        Public Property promocion_linea_id As Integer
        Public Property prefactura_linea_id As Integer
        Public Property gasto_tipo_id As Integer
        Public Property deposito_id As Integer
        Public Property moneda_id As Integer
        Public Property cantidad As Decimal
        Public Property descripcion As String = ""
        Public Property cod_bar As String = ""
        Public Property precio As Decimal
        Public Property bonificacion As Decimal
        Public Property interes As Decimal
        Public Property iva As Decimal
        Public Property suntuario As Decimal
        Public Property adicionales As String = ""
        Public Property EstadoFila As String = ""

        ''' <summary>
        ''' Stores the key returned by ClsDatos.Insertar in id and returns it, so members that check
        ''' id &gt; 0 or query by id treat the line as saved from then on.
        ''' </summary>
        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "factura_linea", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "factura_linea", conn, trn)
        End Sub

        ''' <summary>
        ''' Key names used inside adicionales; values are read and written only through getAdicional
        ''' and setAdicional, which delegate to ClsDatos.LeerAdicional and ClsDatos.PonerAdicional.
        ''' </summary>
        Public Const vNombreAdicImporteFinanciado As String = "importe_financiado"
        Public Const vNombreAdicPorcPromocion As String = "porcentaje_promocion"
        Public Const vNombreAdicPorcInteres As String = "porcentaje_interes"

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        Public Sub setAdicional(nombre As String, valor As Object)
            adicionales = ClsDatos.PonerAdicional(adicionales, nombre, valor)
        End Sub

        Public ReadOnly Property vAdicImporteFinanciado As Decimal
            Get
                ' Val parses the stored text as a number, so a missing or non-numeric value reads
                ' as 0.
                Return Val(getAdicional(vNombreAdicImporteFinanciado))
            End Get
        End Property

        ''' <summary>cantidad by precio, less bonificacion, plus interes.</summary>
        Public ReadOnly Property v_Subtotal As Decimal
            Get
                ' Math.Round on Decimal rounds half to even; for example cantidad 3, precio
                ' 100.50, bonificacion 10 and interes 5 give 301.50 - 10 + 5 = 296.50.
                Return Math.Round(cantidad * precio - bonificacion + interes, 2)
            End Get
        End Property

        Public ReadOnly Property vImporteIva As Decimal
            Get
                ' VAT is taken from the already rounded subtotal; for example 296.50 at iva 21
                ' gives 62.265, which rounds half to even to 62.26.
                Return Math.Round(v_Subtotal * iva / 100, 2)
            End Get
        End Property

        Public ReadOnly Property v_CodigoBarra As String
            Get
                ' Takes the line's own cod_bar first, then the stock unit's barcode, and only then
                ' the product's; the last step loads Producto, which may in turn load
                ' Producto_stk.
                If cod_bar <> "" Then Return cod_bar
                If producto_stk_id > 0 Then Return Producto_stk.v_CodigoBarra
                Return Producto.cod_bar
            End Get
        End Property

        Private _Producto_stk As producto_stk
        Public Property Producto_stk As producto_stk
            Get
                ' Loaded once and cached; changing producto_stk_id later does not reload it, and
                ' the setter lets a caller supply an already loaded unit and skip the query.
                If _Producto_stk Is Nothing Then _Producto_stk = ClsDatos.PorId(Of producto_stk)("producto_stk", producto_stk_id)
                Return _Producto_stk
            End Get
            Set(value As producto_stk)
                _Producto_stk = value
            End Set
        End Property

        Private _Producto As producto
        Public Property Producto As producto
            Get
                ' producto_id wins when set; otherwise the product comes from the stock unit's
                ' producto_id, which loads Producto_stk first.
                If _Producto Is Nothing Then _Producto = ClsDatos.PorId(Of producto)("producto", If(producto_id > 0, producto_id, Producto_stk.producto_id))
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Private _Servicio As servicio
        Public Property Servicio As servicio
            Get
                If _Servicio Is Nothing Then _Servicio = ClsDatos.PorId(Of servicio)("servicio", servicio_id)
                Return _Servicio
            End Get
            Set(value As servicio)
                _Servicio = value
            End Set
        End Property

        Public ReadOnly Property Orden As orden
            Get
                ' Not cached: every read runs a new query.
                Return ClsDatos.PorId(Of orden)("orden", orden_id)
            End Get
        End Property

        Private _Promocion_linea As promocion_linea
        Public Property Promocion_linea As promocion_linea
            Get
                If _Promocion_linea Is Nothing Then _Promocion_linea = ClsDatos.PorId(Of promocion_linea)("promocion_linea", promocion_linea_id)
                Return _Promocion_linea
            End Get
            Set(value As promocion_linea)
                _Promocion_linea = value
            End Set
        End Property

        Private _Factura As factura
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then _Factura = ClsDatos.PorId(Of factura)("factura", factura_id)
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        Private _Deposito As deposito
        Public Property Deposito As deposito
            Get
                If _Deposito Is Nothing Then _Deposito = ClsDatos.PorId(Of deposito)("deposito", deposito_id)
                Return _Deposito
            End Get
            Set(value As deposito)
                _Deposito = value
            End Set
        End Property

        ''' <summary>The credit note line that returned it, or the invoice line it returns (as cred_deb).</summary>
        Public ReadOnly Property CredDeb As cred_deb
            Get
                ' Matches cred_deb rows whose cred_deb_linea_id is this line's id; when none
                ' exists it returns a new empty cred_deb, never Nothing.
                Return If(ClsDatos.PorColumna(Of cred_deb)("cred_deb", "cred_deb_linea_id", id).FirstOrDefault, New cred_deb)
            End Get
        End Property

        ''' <summary>The ledger line it settles (a refinanced instalment), while it is being invoiced.</summary>
        Public Property v_LibroDiario As New libro_diario
        ''' <summary>The instalment of a repair order carried from a prefactura.</summary>
        Public Property libro_diario_tmp As libro_diario
        ''' <summary>The prefactura line it comes from.</summary>
        Public Property vNPPrefacturaLinea As New prefactura_linea
        Public Property v_orden_entrega_linea_id As Integer

        Private _v_deposito_id As Integer
        ''' <summary>The depot it is taken from (its own depot where none was chosen).</summary>
        Public Property v_deposito_id As Integer
            Get
                ' An explicitly set depot overrides the stored one; for example with deposito_id 4
                ' it returns 4 until 7 is set, then 7, and setting 0 restores 4.
                Return If(_v_deposito_id > 0, _v_deposito_id, deposito_id)
            End Get
            Set(value As Integer)
                _v_deposito_id = value
            End Set
        End Property

        Public ReadOnly Property v_v_Deposito As deposito
            Get
                ' Reuses the cached Deposito only when no other depot was chosen and deposito_id
                ' is positive; otherwise it falls back to the stock unit's depot. Each such read
                ' queries again.
                If v_deposito_id = deposito_id AndAlso deposito_id > 0 Then Return Deposito
                Return ClsDatos.PorId(Of deposito)("deposito", If(v_deposito_id > 0, v_deposito_id, Producto_stk.v_deposito_id))
            End Get
        End Property

        ''' <summary>The depot the unit was in when it was put on the invoice.</summary>
        Public ReadOnly Property v_depositoOriginalID As Integer
            Get
                ' CInt(Val(...)) turns a missing deposito_origen_id into 0. The depot is chosen in
                ' this order: the stored origin, then the stock unit's current depot, then
                ' v_deposito_id.
                Dim d = CInt(Val(getAdicional("deposito_origen_id")))
                Return If(d > 0, d, If(producto_stk_id > 0, Producto_stk.v_deposito_id, v_deposito_id))
            End Get
        End Property

        Public ReadOnly Property v_depositoFacuraLinea As String
            Get
                ' Runs a fresh lookup by v_depositoOriginalID on every read.
                Return ClsDatos.PorId(Of deposito)("deposito", v_depositoOriginalID).nombre
            End Get
        End Property

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                ' AndAlso short-circuits, so a line without a stock unit never loads Producto_stk.
                Return producto_stk_id > 0 AndAlso Producto_stk.v_EsCombo
            End Get
        End Property

        ''' <summary>True once a credit note returned it.</summary>
        Public ReadOnly Property vFueDevuelta As Boolean
            Get
                ' Unsaved lines (id 0) return False without a query; otherwise it counts cred_deb
                ' rows pointing at this line on the session connection.
                Return id > 0 AndAlso CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM cred_deb WHERE factura_linea_id = @p0", ClsVariablesSesion.Instancia.getConn, id)) > 0
            End Get
        End Property

        ''' <summary>The quantity not yet returned by credit notes.</summary>
        Public ReadOnly Property v_CantidadRemanente As Decimal
            Get
                ' An unsaved line cannot have been returned, so its whole quantity remains.
                If id = 0 Then Return cantidad
                ' Subtracts the absolute quantities of the credit note lines linked through
                ' cred_deb, so the sign of a credit line does not matter. IFNULL makes no returns
                ' count as 0. For example cantidad 5 with credit lines of -2 and 1 leaves 5 - 3 =
                ' 2.
                Return cantidad - CDec(ClsDatos.Escalar("SELECT IFNULL(SUM(ABS(l.cantidad)), 0) FROM cred_deb c JOIN factura_linea l ON l.id = c.cred_deb_linea_id WHERE c.factura_linea_id = @p0",
                                                        ClsVariablesSesion.Instancia.getConn, id))
            End Get
        End Property

        Private _lst_OrdenEntregaLinea As List(Of orden_entrega_linea)
        Public Property lst_OrdenEntregaLinea As List(Of orden_entrega_linea)
            Get
                If _lst_OrdenEntregaLinea Is Nothing Then
                    ' Loaded once and cached; an unsaved line gets an empty list with no query,
                    ' and the setter can replace it.
                    _lst_OrdenEntregaLinea = If(id = 0, New List(Of orden_entrega_linea), ClsDatos.PorColumna(Of orden_entrega_linea)("orden_entrega_linea", "factura_linea_id", id))
                End If
                Return _lst_OrdenEntregaLinea
            End Get
            Set(value As List(Of orden_entrega_linea))
                _lst_OrdenEntregaLinea = value
            End Set
        End Property

        Public ReadOnly Property vTieneEntregaPosterior As Boolean
            Get
                ' Reading this loads lst_OrdenEntregaLinea if it is not cached yet.
                Return lst_OrdenEntregaLinea.Count > 0
            End Get
        End Property

        Public Function Clone() As factura_linea
            ' MemberwiseClone is shallow: the copy keeps the same id and shares the cached objects
            ' and the delivery-line list with the original.
            Return DirectCast(MemberwiseClone(), factura_linea)
        End Function

        Public Shared Function FillListByFacturaIDS(ids As List(Of Integer), conn As MySqlConnection) As List(Of factura_linea)
            ' Returning early on an empty list avoids building an empty IN () clause.
            If ids.Count = 0 Then Return New List(Of factura_linea)
            ' Each id becomes its own parameter in order; for example ids {12, 15} give IN (@p0,
            ' @p1) with 12 and 15 bound, and the rows come back sorted by id.
            Return ClsDatos.Lista(Of factura_linea)("SELECT * FROM factura_linea WHERE factura_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                    conn, ids.Cast(Of Object).ToArray)
        End Function

        Public Property combo_id As Integer

        ''' <summary>El deposito de donde salio la unidad.</summary>
        Public ReadOnly Property v_DepositoProd As String
            Get
                ' Searches the in-memory depot list by deposito_id (not v_deposito_id) and returns
                ' "" when no depot matches.
                Return If(ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.id = deposito_id)?.nombre, "")
            End Get
        End Property
        ''' <summary>La bonificación por unidad.</summary>
        Public ReadOnly Property vBonificacionUnitaria As Decimal
            Get
                ' A zero quantity returns 0 instead of dividing by zero; for example bonificacion
                ' 10 over cantidad 4 gives 2.5.
                Return If(cantidad = 0, 0D, bonificacion / cantidad)
            End Get
        End Property

        ''' <summary>El tipo de IVA de la línea (dato adicional tipo_iva).</summary>
        Public Property vTipoIvaAdic As String
            Get
                ' Stored in adicionales under the key tipo_iva, alongside the other extra data.
                Return getAdicional("tipo_iva")
            End Get
            Set(value As String)
                setAdicional("tipo_iva", value)
            End Set
        End Property

        ''' <summary>Las líneas de remito que entregan esta línea.</summary>
        Public ReadOnly Property lst_Remito_Linea As List(Of remito_linea)
            Get
                ' Unsaved lines return an empty list without a query; saved lines query again on
                ' every read, since nothing is cached.
                If id = 0 Then Return New List(Of remito_linea)
                Return ClsDatos.PorColumna(Of remito_linea)("remito_linea", "factura_linea_id", id)
            End Get
        End Property
    End Class

End Namespace
