Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A prefactura (pre-sale): the lines and payments agreed with a client, with the stock it
    ''' reserves, until it is invoiced (factura_id) or retired (baja).
    ''' </summary>
    Public Class prefactura
        ''' <summary>
        ''' Keeps a prefactura row and saves it through ClsDatos inside the caller's connection and
        ''' transaction, inserting or updating according to whether id is still 0. The client,
        ''' users, branch, communication line, lines, payments and taxes load on first read over the
        ''' session's connection and stay cached in private fields until a setter replaces them.
        ''' Named extras such as the recording time live in the adicionales text and go through
        ''' getAdicional and setAdicional. Totals, labels and status flags come from these loaded
        ''' pieces, so reading one of them may query the database.
        ''' </summary>
        Public Property id As Integer
        Public Property nro_prefactura As String = ""
        Public Property fecha As Date
        Public Property entidad_id As Integer
        Public Property usuario_id As Integer
        Public Property usuario_registra_id As Integer
        Public Property sucursal_id As Integer
        Public Property pto_vta_id As Integer
        ''' <summary>
        ''' Defaults to "X", which v_PrefijoNro puts in front of the number.
        ''' </summary>
        Public Property tipo As String = "X"
        Public Property tipo_factura As String = ""
        Public Property conciliado As Boolean
        Public Property observaciones As String = ""
        Public Property ticket_proforma As String = ""
        Public Property comunicacion_linea_id As Integer
        ''' <summary>
        ''' Stays 0 while the prefactura is not invoiced; v_estaAnulada needs it to be 0.
        ''' </summary>
        Public Property factura_id As Integer
        Public Property baja As Boolean
        ''' <summary>
        ''' Text of named extras, read and written only through getAdicional and setAdicional, for
        ''' example fechahora and valor_declarado_remito.
        ''' </summary>
        Public Property adicionales As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeps the new id on the object, so a later InsertUpdate updates instead of inserting
            ' again, and the lazy lists query by it.
            id = ClsDatos.Insertar(Me, "prefactura", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "prefactura", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 marks an object that has never been saved.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' An unsaved prefactura (id 0) has no row, so nothing is deleted.
            If id <> 0 Then ClsDatos.Borrar("prefactura", id, conn, trn)
        End Sub

        Public Sub FillByprefactura(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM prefactura WHERE id = @p0", conn, id)
        End Sub

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        Public Sub setAdicional(nombre As String, valor As Object)
            adicionales = ClsDatos.PonerAdicional(adicionales, nombre, valor)
        End Sub

        ''' <summary>When it was recorded (an extra).</summary>
        Public Property vFechahoraAdic As DateTime
            Get
                Dim f As DateTime
                ' The TryParse result is ignored: a missing or unreadable value leaves f at
                ' DateTime.MinValue, which vRegistro treats as no recorded time. The invariant
                ' culture matches the fixed format the setter writes.
                DateTime.TryParse(getAdicional("fechahora"), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, f)
                Return f
            End Get
            Set(value As DateTime)
                ' The fixed, culture-independent format lets the getter parse the value back
                ' whatever the machine's regional settings are; fractions of a second are dropped.
                setAdicional("fechahora", value.ToString("yyyy-MM-dd HH:mm:ss"))
            End Set
        End Property

        Private _Cliente As cliente
        Public Property Cliente As cliente
            Get
                ' Only the first read fills a new cliente from entidad_id. The result is cached
                ' after that, so changing entidad_id later does not reload it until Nothing is
                ' assigned through the setter.
                If _Cliente Is Nothing Then
                    _Cliente = New cliente
                    _Cliente.FillBycliente(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cliente
            End Get
            Set(value As cliente)
                _Cliente = value
            End Set
        End Property

        Public Property Entidad As entidad
            Get
                Return Cliente
            End Get
            Set(value As entidad)
                ' Only a cliente is accepted; any other entidad, or Nothing, fails the TypeOf test
                ' and leaves the cached client unchanged.
                If TypeOf value Is cliente Then Cliente = CType(value, cliente)
            End Set
        End Property

        Private _Usuario As usuario
        ''' <summary>The seller.</summary>
        Public Property Usuario As usuario
            Get
                ' Cached on the first read, like the other related objects here; a later change to
                ' usuario_id is not reflected.
                If _Usuario Is Nothing Then _Usuario = ClsDatos.PorId(Of usuario)("usuario", usuario_id)
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
            End Set
        End Property

        Private _Usuario_registra As usuario
        Public Property Usuario_registra As usuario
            Get
                If _Usuario_registra Is Nothing Then _Usuario_registra = ClsDatos.PorId(Of usuario)("usuario", usuario_registra_id)
                Return _Usuario_registra
            End Get
            Set(value As usuario)
                _Usuario_registra = value
            End Set
        End Property

        Private _Comunicacion_linea As comunicacion_linea
        Public Property Comunicacion_linea As comunicacion_linea
            Get
                If _Comunicacion_linea Is Nothing Then _Comunicacion_linea = ClsDatos.PorId(Of comunicacion_linea)("comunicacion_linea", comunicacion_linea_id)
                Return _Comunicacion_linea
            End Get
            Set(value As comunicacion_linea)
                _Comunicacion_linea = value
            End Set
        End Property

        ' An unsaved prefactura (id 0) has no stored lines, payments or taxes: rows left with prefactura_id 0 are none of its own.
        Private _lst_PrefacturaLinea As List(Of prefactura_linea)
        Public Property lst_PrefacturaLinea As List(Of prefactura_linea)
            Get
                ' When the prefactura is saved, the lines are queried once by its id. Assigning
                ' Nothing through the setter makes the next read query again.
                If _lst_PrefacturaLinea Is Nothing Then _lst_PrefacturaLinea = If(id = 0, New List(Of prefactura_linea), ClsDatos.PorColumna(Of prefactura_linea)("prefactura_linea", "prefactura_id", id))
                Return _lst_PrefacturaLinea
            End Get
            Set(value As List(Of prefactura_linea))
                _lst_PrefacturaLinea = value
            End Set
        End Property

        Private _lst_PrefacturaPago As List(Of prefactura_pago)
        Public Property lst_PrefacturaPago As List(Of prefactura_pago)
            Get
                If _lst_PrefacturaPago Is Nothing Then _lst_PrefacturaPago = If(id = 0, New List(Of prefactura_pago), ClsDatos.PorColumna(Of prefactura_pago)("prefactura_pago", "prefactura_id", id))
                Return _lst_PrefacturaPago
            End Get
            Set(value As List(Of prefactura_pago))
                _lst_PrefacturaPago = value
            End Set
        End Property

        Private _lst_PreFacturaImpuesto As List(Of prefactura_impuesto)
        Public Property lst_PreFacturaImpuesto As List(Of prefactura_impuesto)
            Get
                If _lst_PreFacturaImpuesto Is Nothing Then _lst_PreFacturaImpuesto = If(id = 0, New List(Of prefactura_impuesto), ClsDatos.PorColumna(Of prefactura_impuesto)("prefactura_impuesto", "prefactura_id", id))
                Return _lst_PreFacturaImpuesto
            End Get
            Set(value As List(Of prefactura_impuesto))
                _lst_PreFacturaImpuesto = value
            End Set
        End Property

        ''' <summary>The stock movements that reserve its units.</summary>
        Public ReadOnly Property lstMovimiento As List(Of movimiento)
            Get
                ' Not cached: each read queries the movements again.
                Return ClsDatos.PorColumna(Of movimiento)("movimiento", "prefactura_id", id)
            End Get
        End Property

        ''' <summary>Type and number ("X 0001-00000012").</summary>
        Public ReadOnly Property v_PrefijoNro As String
            Get
                ' Trim drops the space when one part is empty; for example, tipo "X" with an empty
                ' number gives "X".
                Return (tipo & " " & nro_prefactura).Trim
            End Get
        End Property

        Public ReadOnly Property v_ClienteAyN As String
            Get
                Return Cliente.AyN
            End Get
        End Property

        Public ReadOnly Property v_Usuario As String
            Get
                Return Usuario.ApeyNom
            End Get
        End Property

        Public ReadOnly Property v_VendedorAyN As String
            Get
                Return Usuario.ApeyNom
            End Get
        End Property

        Public ReadOnly Property v_Total As Decimal
            Get
                ' Adds up each line's rounded subtotal plus its rounded IVA, for example 2 × 50
                ' with 21% gives 100 + 21 = 121. Because each line is rounded before summing, the
                ' total can differ slightly from rounding the sum once. An empty list gives 0.
                Return lst_PrefacturaLinea.Sum(Function(l) l.v_Subtotal + l.vImporteIva)
            End Get
        End Property

        ''' <summary>Its payments in a line ("EFECTIVO $ 100,00; ...").</summary>
        Public ReadOnly Property vDetallePagos As String
            Get
                ' A payment with no matching forma_pago still shows its amount after a leading
                ' space. "C2" formats with the current culture, and an empty list gives "".
                Return String.Join("; ", lst_PrefacturaPago.Select(Function(p) If(p.Forma_pago Is Nothing, "", p.Forma_pago.nombre) & " " & p.importe.ToString("C2")))
            End Get
        End Property

        Private _Sucursal As sucursal
        Public Property Sucursal As sucursal
            Get
                If _Sucursal Is Nothing Then
                    _Sucursal = New sucursal
                    _Sucursal.FillBysucursal(sucursal_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Sucursal
            End Get
            Set(value As sucursal)
                _Sucursal = value
            End Set
        End Property

        ''' <summary>El número siguiente de las prefacturas de su sucursal: el mayor después del guión, más uno.</summary>
        Public Function ReturnLastNro() As Integer
            ' SUBSTRING_INDEX with -1 takes the text after the last hyphen, so "0001-00000012"
            ' counts as 12. When sucursal_id is 0, the session's branch is searched.
            Dim n = ClsDatos.Escalar("SELECT MAX(CAST(SUBSTRING_INDEX(nro_prefactura, '-', -1) AS UNSIGNED)) FROM prefactura WHERE sucursal_id = @p0",
                                     ClsVariablesSesion.Instancia.getConn, If(sucursal_id = 0, ClsVariablesSesion.Instancia.Sucursal.id, sucursal_id))
            ' With no prefacturas, MAX returns NULL and the next number is 1; with "0001-00000012"
            ' as the highest, it is 13.
            Return If(IsDBNull(n), 0, CInt(n)) + 1
        End Function

        ''' <summary>Reads the prefactura again, with its lines, payments and the rest read anew.</summary>
        Public Sub Refresh()
            ClsDatos.Releer(Me, "SELECT * FROM prefactura WHERE id = @p0", id)
        End Sub

        ''' <summary>Retired (baja) without having been invoiced.</summary>
        Public ReadOnly Property v_estaAnulada As Boolean
            Get
                ' AndAlso short-circuits, so the factura count runs only for a retired prefactura
                ' that has factura_id 0. It counts as anulada only if no factura row points back
                ' to it through prefactura_id either.
                Return baja AndAlso factura_id = 0 AndAlso CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM factura WHERE prefactura_id = @p0", ClsVariablesSesion.Instancia.getConn, id)) = 0
            End Get
        End Property

        Public ReadOnly Property SucursalNombre As String
            Get
                Return Sucursal.nombre
            End Get
        End Property

        ''' <summary>Who recorded it and when.</summary>
        Public ReadOnly Property vRegistro As String
            Get
                ' A MinValue time means none was recorded, and then only the name is shown; Trim
                ' removes the space left behind. "g" formats with the current culture.
                Return (Usuario_registra.ApeyNom & " " & If(vFechahoraAdic = Date.MinValue, "", vFechahoraAdic.ToString("g"))).Trim
            End Get
        End Property

        ''' <summary>How many times it was changed (its MODIFICACION PREVENTA logs, which hold its id in adicionales).</summary>
        Public ReadOnly Property vModificaciones As Integer
            Get
                ' Wrapping adicionales in line breaks makes the pattern match a whole "id=N" line:
                ' id 12 matches "id=12" but not "id=123" or "xid=12". If the category name is
                ' missing, the subquery yields NULL and the count is 0.
                Return CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM log WHERE tabla = 'prefactura' AND CONCAT(CHAR(10), adicionales, CHAR(10)) LIKE CONCAT('%', CHAR(10), 'id=', @p0, CHAR(10), '%') AND log_categoria_id = (SELECT id FROM log_categoria WHERE nombre = 'MODIFICACION PREVENTA')",
                                             ClsVariablesSesion.Instancia.getConn, id))
            End Get
        End Property

        ''' <summary>The task of its communication line, if it has one.</summary>
        Public ReadOnly Property vTarea As String
            Get
                ' Checking the id first avoids loading a communication line for id 0. Only the
                ' first task is shown.
                If comunicacion_linea_id = 0 Then Return ""
                Dim t = Comunicacion_linea.lst_Tarea.FirstOrDefault
                Return If(t Is Nothing, "", t.descripcion)
            End Get
        End Property

        ''' <summary>"SI" once a remito was printed for it (the data of the last one are kept).</summary>
        Public ReadOnly Property vRemitoImpreso As String
            Get
                ' Only a non-empty valor_declarado_remito extra counts as printed.
                Return If(getAdicional("valor_declarado_remito") = "", "", "SI")
            End Get
        End Property
    End Class

End Namespace
