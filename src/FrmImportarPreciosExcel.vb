' Imports a spreadsheet of product codes and prices, matches each row to a catalog product, and
' writes the sale and wholesale prices back as producto_calculo rows. The import button reads the
' workbook, checks its headers with columnasCorrectas, resolves each row to a product, and splits
' the rows into matched ones (LstTablaExcel) and unmatched codes shown in the second panel. The
' update button then runs ActualizarPrecioVentaLstTablaExcel inside one session transaction, so an
' import must come first; LstTablaExcel is the state the two buttons share. The export button
' sends an empty grid from ArmarGrillaFormatos to the spreadsheet export as a template with the
' expected headers.
Imports modEntities
Imports modFunciones
Imports modStock
Imports modCuentas
Imports modCompras
Imports modWebServices
Imports modEstilos


Public Class FrmImportarPreciosExcel

    ''' <summary>
    ''' Matched rows of the last import, each carrying a product with id above zero. It is rebuilt
    ''' on every import and read by the update step.
    ''' </summary>
    Dim LstTablaExcel As List(Of TablaExcel)
    ''' <summary>
    ''' Codes that matched no product, kept as bare producto objects holding only cod_bar and
    ''' cod_bar_proveedor so the second grid can show them.
    ''' </summary>
    Dim LstProductoNoEncontrado As New List(Of producto)

    ''' <summary>
    ''' The session passed in replaces the shared ClsVariablesSesion.Instancia, which every query
    ''' here reads for its connection, transaction, company and user.
    ''' </summary>
    Public Sub New(varSession As ClsVariablesSesion)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        ClsVariablesSesion.Instancia = varSession
    End Sub

    Private Sub frmImportarPreciosExcel_Load(sender As Object, e As EventArgs) Handles Me.Load
        ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        ' With column generation off, both grids show only their designed columns, filled through
        ' each column's DataPropertyName.
        dgvExcelProcesado.AutoGenerateColumns = False
        dgvCodigosNoEncontrados.AutoGenerateColumns = False
        ' The unmatched-codes panel stays hidden until an import finds at least one unknown code.
        splPrincipal.Panel2Collapsed = True
    End Sub

    Private Sub btnExportarFormato_Click(sender As Object, e As EventArgs) Handles btnExportarFormato.Click
        Dim dgv As DataGridView
        dgv = ArmarGrillaFormatos()
        ' ArmarGrillaFormatos always adds four columns, so the export runs whenever that method
        ' returns normally.
        If dgv.Columns.Count <> 0 Then
            FuncUtiles.DataGridView2Excel(dgv)
        End If
    End Sub

    Private Sub btnImportar_Click(sender As Object, e As EventArgs) Handles btnImportar.Click
        ' Both lists are replaced rather than cleared, so rows from an earlier sheet can never mix
        ' with this one.
        LstTablaExcel = New List(Of TablaExcel)
        LstProductoNoEncontrado = New List(Of producto)
        ' The previous sheet's rows are gone, so there is nothing to update until this one matches.
        btnActualizarPrecios.Enabled = False
        Dim dt As New DataTable
        Dim ds As New DataSet

        ' A Nothing result, presumably a cancelled or failed read, skips all processing. Otherwise
        ' only the first table of the workbook is used.
        ds = FuncUtiles.Imports4Excel("")
        Dim f As New Form
        Dim pb As New ProgressBar
        Dim lb As New Label
        Try
            If Not ds Is Nothing Then

                dt = ds.Tables(0)

                ' On a missing column, columnasCorrectas has already shown the message, so the
                ' handler simply ends with the grids unchanged.
                If columnasCorrectas(dt) Then

                    Dim k As Integer = 0

                    ' The progress form is shown modelessly. The Application.DoEvents call in each
                    ' pass of the loop keeps it repainting while the lookups run on the UI thread.
                    f = FuncUtiles.FormularioProgreso(pb, lb)
                    pb.Maximum = dt.Rows.Count
                    f.Show()

                    For Each r As DataRow In dt.Rows

                        Dim nTablaExcel As New TablaExcel
                        With nTablaExcel
                            k = k + 1
                            ' numeroFila counts every sheet row, including unmatched ones, so it
                            ' follows the sheet's data-row order rather than the position in
                            ' LstTablaExcel.
                            .numeroFila = k

                            ' Empty cells become "" or 0. Other values are converted on
                            ' assignment, so a non-numeric price cell throws, which lands in the
                            ' Catch, closes the progress form and leaves the update button
                            ' disabled.
                            .codigoBarra = IIf(IsDBNull(r("Codigo_Barra")), "", r("Codigo_Barra"))
                            .codigoProveedor = IIf(IsDBNull(r("Codigo_Proveedor")), "", r("Codigo_Proveedor"))
                            .precioVenta = IIf(IsDBNull(r("Precio_Venta")), 0, r("Precio_Venta"))

                            ' Mayorista is optional: a sheet without that column, or with an empty
                            ' cell, gives a wholesale price of 0, which the update step skips.
                            .MayoristaBase = If(Not r.Table.Columns.Contains("Mayorista") OrElse IsDBNull(r("Mayorista")), 0, r("Mayorista"))

                            ' auxBoolean marks a row whose code pair already appeared earlier.
                            ' Only rows already matched are searched, so repeated unknown codes
                            ' are not flagged.
                            If LstTablaExcel.Find(Function(x) x.codigoBarra = nTablaExcel.codigoBarra And x.codigoProveedor = nTablaExcel.codigoProveedor) IsNot Nothing Then
                                nTablaExcel.auxBoolean = True
                            End If

                            ' With both codes present, the product must be the single result of
                            ' the combined filter. Zero or several hits leave the blank product
                            ' from the constructor. With one code, the matching lookup fills that
                            ' blank product in place.
                            If .codigoBarra <> "" And .codigoProveedor <> "" Then
                                Dim lstProducto As New List(Of producto)
                                With ClsVariablesSesion.Instancia
                                    lstProducto = producto.FillListByFilter(.getConn, "", nTablaExcel.codigoBarra, nTablaExcel.codigoProveedor, 0, "", Nothing, "", 0, 0, False, 0, False, False, Nothing, Date.MinValue, False, Nothing, Date.MinValue, "", 0, "", False, Nothing, Nothing, 0)
                                End With
                                If lstProducto.Count = 1 Then
                                    nTablaExcel.Producto = lstProducto.First
                                End If
                            ElseIf .codigoBarra <> "" Then
                                nTablaExcel.Producto.FillproductoByCodBar(.codigoBarra, ClsVariablesSesion.Instancia.getConn)
                            ElseIf .codigoProveedor <> "" Then
                                nTablaExcel.Producto.FillproductoByCodProveedor(.codigoProveedor, ClsVariablesSesion.Instancia.getConn)
                            End If

                            ' A row counts as found only when the lookup left a positive id. For
                            ' example, a row with only a barcode that no product has goes to the
                            ' unmatched list instead.
                            If nTablaExcel.Producto.id > 0 Then
                                LstTablaExcel.Add(nTablaExcel)
                            Else
                                Dim nProductoNoEncontrado = New producto With {.cod_bar = nTablaExcel.codigoBarra, .cod_bar_proveedor = nTablaExcel.codigoProveedor}
                                LstProductoNoEncontrado.Add(nProductoNoEncontrado)
                            End If
                        End With

                        pb.Value += 1
                        lb.Text = "Cargando Excel: " & pb.Value & " de " & pb.Maximum
                        Application.DoEvents()
                    Next
                    f.Close()


                    ' The grid binds to a SortList wrapper around the matched rows rather than to
                    ' the list itself.
                    dgvExcelProcesado.DataSource = New SortList(Of TablaExcel)(LstTablaExcel)


                    If LstProductoNoEncontrado.Count > 0 Then
                        dgvCodigosNoEncontrados.DataSource = LstProductoNoEncontrado
                        splPrincipal.Panel2Collapsed = False
                    Else
                        splPrincipal.Panel2Collapsed = True
                    End If


                    dgvExcelProcesado.Visible = True

                    ' Update stays disabled when nothing matched, so
                    ' ActualizarPrecioVentaLstTablaExcel never runs on an empty list.
                    If LstTablaExcel.Count > 0 Then
                        btnActualizarPrecios.Enabled = True
                    End If

                End If
            End If



        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' f starts as a plain New Form, so this Close also works when the failure happens
            ' before the progress form is created.
            f.Close()
        End Try
    End Sub

    Private Sub btnProcesarArchivo_Click(sender As Object, e As EventArgs) Handles btnActualizarPrecios.Click
        Dim dr As DialogResult
        dr = MessageBox.Show("Esta seguro que desea actualizar?", "Actualizar", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If dr = DialogResult.Yes Then
            Try
                ' Every write below, including the log rows, passes through the session
                ' transaction opened here. An exception anywhere in the update rolls all products
                ' back together.
                ClsVariablesSesion.Instancia.IniciarTrn()
                ActualizarPrecioVentaLstTablaExcel()
                ClsVariablesSesion.Instancia.getTrn.Commit()
                ' The button is disabled after a commit so the same imported list cannot be
                ' applied twice; a new import enables it again.
                btnActualizarPrecios.Enabled = False
                MessageBox.Show("Datos actaulziados correctamente", "Procesado", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ClsVariablesSesion.Instancia.getTrn.Rollback()
                MessageBox.Show("Error al procesar" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
    End Sub

    Private Function columnasCorrectas(Ta As DataTable) As Boolean
        ' The function name is set to True first, so the result is True when all three required
        ' columns exist. The checks run in order, and only the first missing column is reported.
        columnasCorrectas = True
        With Ta
            If Not .Columns.Contains("Codigo_Proveedor") Then
                MessageBox.Show("El archivo excel no posee la columna: Codigo_Proveedor", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            ElseIf Not .Columns.Contains("Codigo_Barra") Then
                MessageBox.Show("El archivo excel no posee la columna: Codigo_Barra", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            ElseIf Not .Columns.Contains("Precio_Venta") Then
                MessageBox.Show("El archivo excel no posee la columna: Precio_Venta", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End With
    End Function

    Private Sub ActualizarPrecioVentaLstTablaExcel()

        ' All price rows for the imported products are loaded in one query for the session's
        ' company. Each row is then filtered in memory, so edits made for one row are visible to
        ' later rows of the same product.
        Dim lstProducto_calculo As New List(Of producto_calculo)

        Dim lstProductoId As List(Of Integer) = Me.LstTablaExcel.Select(Function(te) te.Producto.id).Distinct.ToList

        With ClsVariablesSesion.Instancia
            lstProducto_calculo = producto_calculo.FillListByProductoIds(lstProductoId, .getConn, ClsVariablesSesion.Instancia.Empresa.id)
        End With

        Dim f As New Form
        Dim pb As New ProgressBar
        Dim lb As New Label
        Try
            f = FuncUtiles.FormularioProgreso(pb, lb)
            pb.Maximum = LstTablaExcel.Count
            f.Show()

            For Each t As TablaExcel In LstTablaExcel.FindAll(Function(x) x.Producto.id > 0)


                'actualizo lista de precio
                If t.precioVenta > 0 Then
                    ' The product's list is rebuilt from the shared preload. A PRECIO VENTA entry
                    ' with id above zero is updated in place; otherwise a new entry marked "N" is
                    ' created. For example, a sale price of 150 on a product that already has a
                    ' sale-price row only changes its importe to 150.
                    t.Producto.lstProductoCalculo = lstProducto_calculo.FindAll(Function(x) x.producto_id = t.Producto.id)

                    Dim nProductoCalculo As producto_calculo
                    nProductoCalculo = t.Producto.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "PRECIO VENTA")

                    If nProductoCalculo IsNot Nothing AndAlso nProductoCalculo.id > 0 Then
                        nProductoCalculo.importe = t.precioVenta
                    Else
                        nProductoCalculo = New producto_calculo
                        nProductoCalculo.importe = t.precioVenta
                        nProductoCalculo.producto_id = t.Producto.id

                        With nProductoCalculo
                            ' This requires the PRECIO VENTA type to exist in the shared catalog,
                            ' since Find returns Nothing otherwise and reading .id throws.
                            .tipo_producto_calculo_id = ClsEnumerados.Instancia.lstTipoProductoCalculo.Find(Function(x) x.tipo = "PRECIO VENTA").id
                            .empresa_id = ClsVariablesSesion.Instancia.Empresa.id
                            ' New price rows take the first currency in the catalog list.
                            .moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
                            .EstadoFila = "N"c
                        End With

                        t.Producto.lstProductoCalculo.Add(nProductoCalculo)
                        ' Kept with the preloaded ones too, so the wholesale block below, which rereads them, keeps it.
                        lstProducto_calculo.Add(nProductoCalculo)

                    End If

                End If

                ' The wholesale block rereads the preload, so the list holds any sale-price row
                ' just created plus the existing ones. A positive MayoristaBase updates or adds
                ' the MAYORISTA entry the same way.
                If t.MayoristaBase > 0 Then
                    t.Producto.lstProductoCalculo = lstProducto_calculo.FindAll(Function(x) x.producto_id = t.Producto.id)
                    Dim nProductoCalculoMay As producto_calculo
                    nProductoCalculoMay = t.Producto.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "MAYORISTA")

                    If nProductoCalculoMay IsNot Nothing AndAlso nProductoCalculoMay.id > 0 Then
                        nProductoCalculoMay.importe = t.MayoristaBase
                    Else
                        nProductoCalculoMay = New producto_calculo
                        nProductoCalculoMay.importe = t.MayoristaBase
                        nProductoCalculoMay.producto_id = t.Producto.id

                        With nProductoCalculoMay
                            .tipo_producto_calculo_id = ClsEnumerados.Instancia.lstTipoProductoCalculo.Find(Function(x) x.tipo = "MAYORISTA").id
                            .empresa_id = ClsVariablesSesion.Instancia.Empresa.id
                            .moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
                            .EstadoFila = "N"c
                        End With

                        t.Producto.lstProductoCalculo.Add(nProductoCalculoMay)
                        lstProducto_calculo.Add(nProductoCalculoMay)

                    End If

                End If

                ' ActualizarProductosCalculos is called for every matched row, even when both
                ' prices are 0. A log row tied to the product id is written only when it returns
                ' True.
                If New ClsProducto().ActualizarProductosCalculos(t.Producto, ClsMain.FechaHora) Then
                    Dim nLog = New log With {.fechahora = ClsVariablesSesion.Instancia.FechaHora, .log = "Actualizo compomente/s de prooducto_calculo", .tabla = "producto_calculo", .clave = t.Producto.id}
                    nLog.log_categoria_id = log_categoria.getLogCategoriaId("ACTUALIZAR PRECIO VENTA DESDE EXCEL")
                    nLog.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    nLog.EstadoFila = "N"c
                    With ClsVariablesSesion.Instancia
                        nLog.Insert(.getConn, .getTrn)
                    End With

                End If


                pb.Value += 1
                lb.Text = "Actualizando Precios de Productos: " & pb.Value & " de " & pb.Maximum
                Application.DoEvents()

            Next

            f.Close()
        Catch ex As Exception
            f.Close()
            ' The error is rethrown after closing the progress form, so the click handler can roll
            ' back the transaction and show the message.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each imported row and each of its list prices, this finds or builds the promocion_linea
    ''' for that promotion. It stores the gap between the product's sale price and the list price as
    ''' descuento, and writes and logs only when that gap changes.
    ''' </summary>
    Private Sub ActualizarPrecioMayoristaLstTablaExcel()
        Dim lstProducto_calculo As New List(Of producto_calculo)
        Dim lstProductoId As List(Of Integer) = Me.LstTablaExcel.Select(Function(te) te.Producto.id).Distinct.ToList

        With ClsVariablesSesion.Instancia
            lstProducto_calculo = producto_calculo.FillListByProductoIds(lstProductoId, .getConn)
        End With

        Dim lstPromocion As List(Of promocion)
        With ClsVariablesSesion.Instancia
            lstPromocion = promocion.FillListAplicableCliente_categoria(.getConn)
        End With

        If lstPromocion.Count AndAlso LstTablaExcel.Count > 0 Then


            Dim f As New Form
            Dim pb As New ProgressBar
            Dim lb As New Label
            Try
                f = FuncUtiles.FormularioProgreso(pb, lb)
                pb.Maximum = LstTablaExcel.Count
                f.Show()

                For Each t As TablaExcel In LstTablaExcel

                    For Each lp As listaPrecio In t.lst_ListaPrecio

                        If t.Producto.id > 0 Then
                            t.Producto.lstProductoCalculo = lstProducto_calculo.FindAll(Function(x) x.producto_id = t.Producto.id)

                            Dim nPromocion_Linea As New promocion_linea
                            ' An existing line is reused and marked "U". Otherwise a new IMPORTE
                            ' line with no cap, not cumulative, and needing no authorisation is
                            ' prepared.
                            If t.Producto.lst_Promocion_linea.Exists(Function(x) x.promocion_id = lp.promocionId) Then
                                nPromocion_Linea = t.Producto.lst_Promocion_linea.Find(Function(x) x.promocion_id = lp.promocionId)
                                nPromocion_Linea.EstadoFila = "U"c
                            Else
                                With nPromocion_Linea
                                    .descripcion = t.Producto.DescMarc
                                    .tope = 0
                                    .tipo = "IMPORTE"
                                    .acumulativo = False
                                    .autorizar = False
                                    .orden = 0
                                    .producto_id = t.Producto.id
                                    .promocion_id = lp.promocionId
                                    .EstadoFila = "N"c
                                End With
                            End If

                            If lp.precio > 0 Then
                                ' For example, a sale price of 100 and a list price of 80 give a
                                ' descuento of 20, so the line brings the price down to the list
                                ' price.
                                Dim descuento As Decimal = t.Producto.ObtenerPrecioVta(t.Producto.lstProductoCalculo)
                                If nPromocion_Linea.descuento <> (descuento - lp.precio) Then
                                    nPromocion_Linea.descuento = (descuento - lp.precio)

                                    ' An id of 0 means the line was never saved, so it is
                                    ' inserted; otherwise it is updated.
                                    If nPromocion_Linea.id = 0 Then
                                        With ClsVariablesSesion.Instancia
                                            nPromocion_Linea.Insert(.getConn, .getTrn)
                                        End With
                                    Else
                                        With ClsVariablesSesion.Instancia
                                            nPromocion_Linea.Update(.getConn, .getTrn)
                                        End With
                                    End If

                                    Dim nLog As New log With {.fechahora = ClsVariablesSesion.Instancia.FechaHora, .log = "Precio Mayorista:" & descuento & "->" & lp.precio, .tabla = "promocion_linea", .clave = nPromocion_Linea.id}
                                    nLog.log_categoria_id = log_categoria.getLogCategoriaId("ACTUALIZAR MAYORISTA DESDE EXCEL")
                                    nLog.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                                    nLog.Usuario = ClsVariablesSesion.Instancia.Usuario
                                    nLog.EstadoFila = "N"c
                                    With ClsVariablesSesion.Instancia
                                        nLog.Insert(.getConn, .getTrn)
                                    End With

                                End If
                            End If

                        End If
                    Next

                    pb.Value += 1
                    lb.Text = "Actualizando Mayorista: " & pb.Value & " de " & pb.Maximum
                    Application.DoEvents()

                Next
                f.Close()

            Catch ex As Exception
                f.Close()
                Throw New Exception(ex.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Builds a detached grid with the four headers the import reads, in sheet order. Each column
    ''' borrows its cell template from the first column of dgvExcelProcesado, so that designed grid
    ''' must keep at least one column.
    ''' </summary>
    Public Function ArmarGrillaFormatos() As DataGridView
        Dim GrillaVacia As New DataGridView

        Dim dgc As New DataGridViewColumn
        dgc.DataPropertyName = "Codigo_Barra"
        dgc.Name = "Codigo_Barra"
        dgc.HeaderText = "Codigo_Barra"
        dgc.SortMode = DataGridViewColumnSortMode.Automatic
        dgc.CellTemplate = dgvExcelProcesado.Columns(0).CellTemplate
        GrillaVacia.Columns.Insert(GrillaVacia.Columns.Count, dgc)

        dgc = New DataGridViewColumn
        dgc.DataPropertyName = "Codigo_Proveedor"
        dgc.Name = "Codigo_Proveedor"
        dgc.HeaderText = "Codigo_Proveedor"
        dgc.SortMode = DataGridViewColumnSortMode.Automatic
        dgc.CellTemplate = dgvExcelProcesado.Columns(0).CellTemplate
        GrillaVacia.Columns.Insert(GrillaVacia.Columns.Count, dgc)

        dgc = New DataGridViewColumn
        dgc.DataPropertyName = "Precio_Venta"
        dgc.Name = "Precio_Venta"
        dgc.HeaderText = "Precio_Venta"
        dgc.SortMode = DataGridViewColumnSortMode.Automatic
        dgc.CellTemplate = dgvExcelProcesado.Columns(0).CellTemplate
        GrillaVacia.Columns.Insert(GrillaVacia.Columns.Count, dgc)

        dgc = New DataGridViewColumn
        dgc.DataPropertyName = "Mayorista"
        dgc.Name = "Mayorista"
        dgc.HeaderText = "Mayorista"
        dgc.SortMode = DataGridViewColumnSortMode.Automatic
        dgc.CellTemplate = dgvExcelProcesado.Columns(0).CellTemplate
        GrillaVacia.Columns.Insert(GrillaVacia.Columns.Count, dgc)

        Return GrillaVacia
    End Function

    ''' <summary>
    ''' Holds one sheet row: the codes and prices read from the sheet, the product matched to them,
    ''' and per-promotion list prices.
    ''' </summary>
    Private Class TablaExcel

        Private _Producto As producto
        ''' <summary>
        ''' The getter creates a blank producto on first read, so callers such as the id check after
        ''' the lookups never get Nothing.
        ''' </summary>
        Property Producto As producto
            Get
                If _Producto Is Nothing Then
                    _Producto = New producto
                End If
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Property numeroFila As Integer
        Property codigoBarra As String
        Property codigoProveedor As String
        Property precioVenta As Decimal
        Property MayoristaBase As Decimal
        Property datoOpcional As String

        Private _lst_ListaPrecio As List(Of listaPrecio)
        Property lst_ListaPrecio As List(Of listaPrecio)
            Get
                If _lst_ListaPrecio Is Nothing Then
                    _lst_ListaPrecio = New List(Of listaPrecio)
                End If
                Return _lst_ListaPrecio
            End Get
            Set(value As List(Of listaPrecio))
                _lst_ListaPrecio = value
            End Set
        End Property

        Property auxString As String
        Property auxBoolean As Boolean

        Public Sub New()
            numeroFila = 0
            codigoBarra = ""
            codigoProveedor = ""
            datoOpcional = ""
            precioVenta = 0
            lst_ListaPrecio = New List(Of listaPrecio)
            auxString = ""
            auxBoolean = False
            Me.Producto = New producto
        End Sub

        ''' <summary>
        ''' The clone shares the same Producto and lst_ListaPrecio instances with the original
        ''' rather than copying them.
        ''' </summary>
        Public Function Clone() As TablaExcel
            Return New TablaExcel With {.numeroFila = numeroFila, .codigoBarra = codigoBarra, .codigoProveedor = codigoProveedor, .datoOpcional = datoOpcional, .precioVenta = precioVenta, .lst_ListaPrecio = lst_ListaPrecio, .auxString = auxString, .auxBoolean = auxBoolean, .Producto = Me.Producto}
        End Function


        ''' <summary>
        ''' Product name and brand for the grid, read from the matched product.
        ''' </summary>
        ReadOnly Property v_NombreProducto As String
            Get
                Return Me.Producto.DescMarc
            End Get
        End Property

        ''' <summary>
        ''' Joins the gaps between the sale price and each positive list price, formatted as
        ''' currency with two decimals. For example, a sale price of 100 and list prices of 80 and 0
        ''' give the 20 gap in parentheses; the zero entry is skipped, and the trailing space is
        ''' trimmed.
        ''' </summary>
        ReadOnly Property vDescuentoListas As String
            Get
                Dim r As String = ""
                For Each l As listaPrecio In Me._lst_ListaPrecio
                    If l.precio > 0 Then
                        r = r & "(" & FormatCurrency(Me._precioVenta - l.precio, 2) & ") "
                    End If
                Next
                r = r.TrimEnd()
                Return r
            End Get
        End Property

        ''' <summary>
        ''' Same format as vDescuentoListas, but it shows the list prices themselves instead of the
        ''' gaps.
        ''' </summary>
        ReadOnly Property vListas As String
            Get
                Dim r As String = ""
                For Each l As listaPrecio In Me._lst_ListaPrecio
                    If l.precio > 0 Then
                        r = r & "(" & FormatCurrency(l.precio, 2) & ") "
                    End If
                Next
                r = r.TrimEnd()
                Return r
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A list price tied to a promotion id, consumed by the wholesale-line update and the two
    ''' display properties.
    ''' </summary>
    Private Class listaPrecio
        Property promocionId As Integer
        Property precio As Decimal

        Public Sub New()
            promocionId = 0
            precio = 0
        End Sub
    End Class

End Class
