Imports MySql.Data.MySqlClient
Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Lo comun de los reportes: los filtros que se arman en el panel de FrmReportes y las
    ''' consultas que les dan sus filas (una DataTable, con los valores como parametros @p0...).
    ''' </summary>
    Public Class ClsReportes

        ''' <summary>Nombre de la categoria de clientes que marca a los mayoristas.</summary>
        Public Const CATEGORIA_MAYORISTA As String = "MAYORISTA"

        ''' <summary>
        ''' Agrega en (x, y) el titulo y la lista de categorias de cliente para tildar, llamada
        ''' "clbClienteCat" &amp; nro; y queda debajo de la lista. soloConClientes deja las
        ''' categorias que algun cliente tiene.
        ''' </summary>
        Public Sub ListaCategoriasCliente(x As Integer, ByRef y As Integer, panel As Control, nro As Integer, titulo As String, marcarTodas As Boolean, soloConClientes As Boolean)
            panel.Controls.Add(New Label With {.Text = titulo, .Location = New Point(x, y), .AutoSize = True, .ForeColor = Color.Black})
            y += 18
            Dim clb As New CheckedListBox With {.Name = "clbClienteCat" & nro, .Location = New Point(x, y), .Size = New Size(200, 100), .CheckOnClick = True, .DisplayMember = "categoria"}
            Dim sql = "SELECT * FROM cliente_categoria c" & If(soloConClientes, " WHERE EXISTS (SELECT 1 FROM cliente_cliente_cat cc WHERE cc.cliente_categoria_id = c.id)", "") & " ORDER BY categoria"
            For Each cat In ClsDatos.Lista(Of cliente_categoria)(sql, ClsVariablesSesion.Instancia.getConn)
                clb.Items.Add(cat, marcarTodas)
            Next
            panel.Controls.Add(clb)
            y += clb.Height + 10
        End Sub

        ''' <summary>El control del panel con ese nombre y de ese tipo; Nothing si no esta.</summary>
        Public Function getControl(panel As Control, nombre As String, tipo As Type) As Control
            Return panel.Controls.Find(nombre, True).FirstOrDefault(Function(c) tipo.IsInstanceOfType(c))
        End Function

        ''' <summary>Las filas de la consulta.</summary>
        Public Shared Function Consultar(sql As String, valores As List(Of Object)) As DataTable
            Dim dt As New DataTable
            Using cmd = ClsDatos.Comando(sql, ClsVariablesSesion.Instancia.getConn, Nothing, valores.ToArray), da As New MySqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>Agrega los ids a los valores y devuelve sus marcas ("@p3, @p4"), para un IN (...).</summary>
        Public Shared Function EnLista(valores As List(Of Object), ids As IEnumerable(Of Integer)) As String
            Dim desde = valores.Count
            valores.AddRange(ids.Cast(Of Object))
            Return String.Join(", ", ids.Select(Function(id, i) "@p" & (desde + i)))
        End Function

        ''' <summary>La condicion del filtro de conciliados: "SI", "NO" o cualquier otro (ambos).</summary>
        Public Shared Function CondicionConciliado(campo As String, conciliado As String) As String
            Select Case UCase(If(conciliado, ""))
                Case "SI" : Return " AND " & campo & " = 1"
                Case "NO" : Return " AND " & campo & " = 0"
                Case Else : Return ""
            End Select
        End Function

        ''' <summary>La condicion de que la entidad sea (o no sea) de la categoria de los mayoristas.</summary>
        Public Shared Function CondicionMayorista(campoEntidad As String, mayorista As Boolean) As String
            Return " AND " & If(mayorista, "", "NOT ") & "EXISTS (SELECT 1 FROM cliente_cliente_cat cc JOIN cliente_categoria cat ON cat.id = cc.cliente_categoria_id" &
                   " WHERE cc.cliente_id = " & campoEntidad & " AND cat.categoria = '" & CATEGORIA_MAYORISTA & "')"
        End Function

        ''' <summary>La condicion de que la entidad tenga alguna de las categorias (ninguna dada = todas).</summary>
        Public Shared Function CondicionCategorias(campoEntidad As String, categorias As List(Of cliente_categoria), valores As List(Of Object)) As String
            If categorias Is Nothing OrElse categorias.Count = 0 Then Return ""
            Return " AND EXISTS (SELECT 1 FROM cliente_cliente_cat cc WHERE cc.cliente_id = " & campoEntidad &
                   " AND cc.cliente_categoria_id IN (" & EnLista(valores, categorias.Select(Function(c) c.id)) & "))"
        End Function

        ''' <summary>Agrega al final una fila "TOTAL" (en la columna dada, si hay filas) con la suma de las columnas numericas dadas.</summary>
        Public Shared Sub AgregarTotales(dt As DataTable, columnaTitulo As String, ParamArray columnas() As String)
            If dt.Rows.Count = 0 Then Return
            Dim fila = dt.NewRow
            fila(columnaTitulo) = "TOTAL"
            For Each c In columnas
                fila(c) = dt.Rows.Cast(Of DataRow).Sum(Function(r) If(IsDBNull(r(c)), 0D, CDec(r(c))))
            Next
            dt.Rows.Add(fila)
        End Sub

        ' Lo vendido de una linea: cantidad por precio, menos la bonificacion.
        Public Const ImporteLinea As String = "(l.cantidad * l.precio - l.bonificacion)"

        ''' <summary>Un movimiento de stock suma una unidad al deposito si es de ingreso; si no, la resta.</summary>
        Public Const Signo As String = "IF(me.tipo = 'INGRESO', 1, -1)"
        ''' <summary>Los movimientos de stock con su estado, su unidad (producto_stk) y su producto.</summary>
        Public Const Movimientos As String = " FROM movimiento m JOIN movimiento_estado me ON me.id = m.movimiento_estado_id" &
                                             " JOIN producto_stk ps ON ps.id = m.producto_stk_id JOIN producto p ON p.id = ps.producto_id"

        ''' <summary>
        ''' Los movimientos de stock del periodo con su deposito: el FROM, con los valores del
        ''' periodo, del producto y del deposito (Nothing o id 0 = todos) en @p0 a @p3; su WHERE es
        ''' CondicionMovimientosDelPeriodo.
        ''' </summary>
        Public Shared Function MovimientosDelPeriodo(desde As Date, hasta As Date, producto As producto, deposito As deposito, valores As List(Of Object)) As String
            valores.AddRange({desde.Date, hasta.Date, If(producto Is Nothing, 0, producto.id), If(deposito Is Nothing, 0, deposito.id)})
            Return Movimientos & " JOIN deposito d ON d.id = m.deposito_id"
        End Function

        Public Const CondicionMovimientosDelPeriodo As String = " WHERE DATE(m.fechahora) BETWEEN @p0 AND @p1 AND (@p2 = 0 OR p.id = @p2) AND (@p3 = 0 OR m.deposito_id = @p3)"

        ''' <summary>La condicion de que el campo sea de alguna de las cuentas dadas (ninguna = todas).</summary>
        Public Shared Function CondicionCuentas(campo As String, cuentas As List(Of cuenta), valores As List(Of Object)) As String
            If cuentas Is Nothing OrElse cuentas.Count = 0 Then Return ""
            Return " AND " & campo & " IN (" & EnLista(valores, cuentas.Select(Function(c) c.id)) & ")"
        End Function

        ''' <summary>La condicion de que el producto sea de alguno de los rubros dados (ninguno = todos).</summary>
        Public Shared Function CondicionRubros(campo As String, rubros As List(Of rubro), valores As List(Of Object)) As String
            If rubros Is Nothing OrElse rubros.Count = 0 Then Return ""
            Return " AND " & campo & " IN (" & EnLista(valores, rubros.Select(Function(r) r.id)) & ")"
        End Function

        ''' <summary>
        ''' Las lineas del libro diario hasta la fecha hasta (desde la fecha desde si no se arrastra
        ''' el saldo), de la sucursal (Nothing = todas), con la fecha de su proceso: un SELECT con
        ''' los valores en @p0 (desde) a @p3.
        ''' </summary>
        Public Shared Function LineasLibroDiario(desde As Date, hasta As Date, conSaldoArrastre As Boolean, conciliado As String, sucursal As sucursal, valores As List(Of Object)) As String
            valores.AddRange({desde.Date, hasta.Date, conSaldoArrastre, If(sucursal Is Nothing, 0, sucursal.id)})
            Return "SELECT l.*, IFNULL(p.fecha_operacion, DATE(p.fechahora)) AS fecha, p.operacion FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id" &
                   " WHERE IFNULL(p.fecha_operacion, DATE(p.fechahora)) <= @p1 AND (@p2 OR IFNULL(p.fecha_operacion, DATE(p.fechahora)) >= @p0)" &
                   " AND (@p3 = 0 OR l.sucursal_id = @p3)" & CondicionConciliado("l.conciliado", conciliado)
        End Function

        ''' <summary>
        ''' Las cuotas con saldo de las cuentas corrientes (las cuentas que son su propia cuenta
        ''' corriente) que vencieron hasta la fecha en @p0: entidad, comprobante, factura, saldo y
        ''' vencimiento.
        ''' </summary>
        Public Const CuotasVencidas As String =
            "(SELECT l.entidad_id, l.comprobante, MAX(l.factura_id) AS factura_id, SUM(l.debe - l.haber) AS saldo, MIN(IF(l.debe > 0, l.vencimiento, NULL)) AS vencimiento" &
            " FROM libro_diario l JOIN cuenta c ON c.id = l.cuenta_id AND c.cta_cte = c.id WHERE l.cuota > 0" &
            " GROUP BY l.entidad_id, l.cuenta_id, l.comprobante, l.cuota HAVING saldo > 0 AND vencimiento <= @p0) q"

        ''' <summary>
        ''' Las lineas de productos y servicios de las facturas (o de las prefacturas) del periodo,
        ''' de la sucursal (0 = todas), sin anuladas ni dadas de baja, con su producto, rubro, unidad, servicio y
        ''' vendedor: el FROM y el WHERE, con los valores en @p0..@p2.
        ''' </summary>
        Public Shared Function LineasVendidas(prefacturas As Boolean, desde As Date, hasta As Date, sucursal_id As Integer, conciliado As String, valores As List(Of Object)) As String
            Dim cab = If(prefacturas, "prefactura", "factura")
            valores.AddRange({desde.Date, hasta.Date, sucursal_id})
            Return " FROM " & cab & "_linea l JOIN " & cab & " c ON c.id = l." & cab & "_id JOIN entidad e ON e.id = c.entidad_id" &
                   " LEFT JOIN producto p ON p.id = l.producto_id LEFT JOIN rubro r ON r.id = p.rubro_id LEFT JOIN producto_stk ps ON ps.id = l.producto_stk_id" &
                   " LEFT JOIN servicio s ON s.id = l.servicio_id LEFT JOIN usuario u ON u.id = c.usuario_id" &
                   " WHERE DATE(c.fecha) BETWEEN @p0 AND @p1 AND (@p2 = 0 OR c.sucursal_id = @p2) AND (l.producto_id > 0 OR l.servicio_id > 0)" &
                   If(prefacturas, " AND NOT IFNULL(c.baja, 0)", " AND IFNULL(c.anulado, 0) = 0") & CondicionConciliado("c.conciliado", conciliado)
        End Function

        ''' <summary>
        ''' Lo vendido (o prevendido) por producto en el periodo: cantidad e importe, por cliente si
        ''' se pide. Sin refinanciacion deja fuera las lineas de servicios de refinanciacion;
        ''' mayorista (si se da) deja solo los clientes mayoristas o solo los demas; sin importes, la
        ''' columna Importe no va.
        ''' </summary>
        Public Shared Function ProductosVendidos(prefacturas As Boolean, desde As Date, hasta As Date, sucursal_id As Integer, conciliado As String, sinRefinanciacion As Boolean,
                                                 mayorista As Boolean?, categorias As List(Of cliente_categoria), importes As Boolean, porCliente As Boolean) As DataTable
            Dim valores As New List(Of Object)
            Dim sql = "SELECT " & If(porCliente, "CONCAT_WS(', ', e.apellido, e.nombre) AS Cliente, ", "") &
                      "IFNULL(p.descripcion, l.descripcion) AS Producto, SUM(l.cantidad) AS Cantidad, SUM" & ImporteLinea & " AS Importe" &
                      LineasVendidas(prefacturas, desde, hasta, sucursal_id, conciliado, valores) &
                      If(sinRefinanciacion, " AND IFNULL(s.tipo, '') <> 'REFINANCIACION'", "") &
                      If(mayorista.HasValue, CondicionMayorista("c.entidad_id", mayorista.Value), "") & CondicionCategorias("c.entidad_id", categorias, valores) &
                      " GROUP BY " & If(porCliente, "e.id, ", "") & "l.producto_id, IF(l.producto_id > 0, '', l.descripcion) ORDER BY " & If(porCliente, "Cliente, ", "") & "Producto"
            Dim dt = Consultar(sql, valores)
            If importes Then
                AgregarTotales(dt, "Producto", "Cantidad", "Importe")
            Else
                dt.Columns.Remove("Importe")
            End If
            Return dt
        End Function

        ''' <summary>
        ''' Lo vendido (o prevendido) por cada vendedor en el periodo: comprobantes, clientes,
        ''' importe y cuanto de el es refinanciacion (sin importes, solo las cantidades).
        ''' </summary>
        Public Shared Function VentasPorVendedor(prefacturas As Boolean, desde As Date, hasta As Date, sucursal_id As Integer, conciliado As String, importes As Boolean) As DataTable
            Dim valores As New List(Of Object)
            Dim sql = "SELECT IFNULL(NULLIF(CONCAT_WS(', ', u.apellido, u.nombre), ''), 'SIN VENDEDOR') AS Vendedor, COUNT(DISTINCT c.id) AS Comprobantes, COUNT(DISTINCT c.entidad_id) AS Clientes," &
                      " SUM" & ImporteLinea & " AS Importe, SUM(IF(s.tipo = 'REFINANCIACION', " & ImporteLinea & ", 0)) AS Refinanciado" &
                      LineasVendidas(prefacturas, desde, hasta, sucursal_id, conciliado, valores) & " GROUP BY c.usuario_id ORDER BY Importe DESC, Vendedor"
            Dim dt = Consultar(sql, valores)
            If importes Then
                AgregarTotales(dt, "Vendedor", "Comprobantes", "Importe", "Refinanciado")
            Else
                dt.Columns.Remove("Importe")
                dt.Columns.Remove("Refinanciado")
            End If
            Return dt
        End Function


        ''' <summary>
        ''' Shows in a report window the ledger entry of an operation (an invoice, a receipt: what
        ''' has a proceso_id): each line's account, voucher, instalment, debit and credit.
        ''' </summary>
        Public Shared Sub reporteOperacionInterna(operacion As Object, sesion As ClsVariablesSesion)
            Dim proceso_id As Integer = operacion.proceso_id
            Dim r As New Telerik.Reporting.Report With {.DocumentName = "Asiento de la operación " & CStr(If(TypeOf operacion Is factura, CType(operacion, factura).nro_factura, CType(operacion, recibo).nro_recibo))}
            r.DataSource = Consultar("SELECT p.operacion AS Operacion, DATE(p.fechahora) AS Fecha, c.codigo AS Cuenta, c.descripcion AS Descripcion, l.comprobante AS Comprobante," &
                                     " l.cuota AS Cuota, l.debe AS Debe, l.haber AS Haber FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id LEFT JOIN cuenta c ON c.id = l.cuenta_id" &
                                     " WHERE l.proceso_id = @p0 ORDER BY l.id", New List(Of Object) From {proceso_id})
            Dim frm As New FrmConsultaReports With {.Text = r.DocumentName}
            frm.ReportViewer1.Report = r
            frm.ReportViewer1.RefreshReport()
            frm.Show()
        End Sub
    End Class

End Namespace
