Imports modEntities
Imports OfficeOpenXml

Public Class PreciosExcelTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>A sheet in the template's layout with the rows given (bar code, supplier code, sale price, wholesale, which may be left out).</summary>
    Private Shared Function Hoja(nombre As String, ParamArray filas()() As Object) As String
        ' The sheet is saved in Rendicion.Escritorio, the folder whose xlsx files the first test
        ' compares before and after export.
        Dim ruta = Path.Combine(Rendicion.Escritorio, nombre & ".xlsx")
        Using pkg As New ExcelPackage
            Dim h = pkg.Workbook.Worksheets.Add("Hoja1")
            Dim titulos = {"Codigo_Barra", "Codigo_Proveedor", "Precio_Venta", "Mayorista"}
            ' The number of columns comes from the first row, so a three-value row writes no
            ' Mayorista header; every row needs at least that many values.
            For c = 0 To filas(0).Length - 1
                h.Cells(1, c + 1).Value = titulos(c)
                For r = 0 To filas.Length - 1
                    ' Data starts at sheet row 2 because row 1 holds the titles, and EPPlus cell
                    ' indexes are 1-based.
                    h.Cells(r + 2, c + 1).Value = filas(r)(c)
                Next
            Next
            pkg.SaveAs(New FileInfo(ruta))
        End Using
        Return ruta
    End Function

    Private Shared Function Abrir(principal As FrmPrincipal) As FrmImportarPreciosExcel
        principal.Show()
        principal.mnuImportarPreciosExcel.PerformClick()
        Return principal.MdiChildren.OfType(Of FrmImportarPreciosExcel).Single
    End Function

    Private Shared Function PrecioVenta(producto_id As Integer) As String
        ' GROUP_CONCAT returns every PRECIO VENTA row joined by commas, so a duplicate would show
        ' up in the string; the CHAR cast keeps the stored two decimals.
        Return CStr(BD.Escalar("SELECT GROUP_CONCAT(CAST(pc.importe AS CHAR)) FROM producto_calculo pc JOIN tipo_producto_calculo t ON t.id = pc.tipo_producto_calculo_id " &
                                "WHERE pc.producto_id = @p0 AND t.tipo = 'PRECIO VENTA'", producto_id))
    End Function

    <Fact>
    Public Sub ExportarFormatoEImportarUnaHojaActualizaLosPreciosYDejaElLog()
        ' The three rows carry a bar code only, a supplier code only, and a bar code that matches
        ' nothing.
        Dim libro = Hoja("precios_importar", {"7791100110059", "", 95000, 0}, {"", "PRV-HEL", 450000, 400000}, {"0000000000017", "", 1000, 0})
        ' Files present before export are listed, so the exported template is the single new file
        ' found by Except.
        Dim antes = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").ToList
        ' The sheet to import; then: update? yes; updated.
        Using principal As New FrmPrincipal, dlg As New Dialogos(libro, DialogResult.Yes, DialogResult.OK)
            Dim frm = Abrir(principal)
            frm.btnExportarFormato.PerformClick()
            Dim formato = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Except(antes).Single
            Using pkg As New ExcelPackage(New FileInfo(formato))
                Assert.Equal("Codigo_Barra,Codigo_Proveedor,Precio_Venta,Mayorista", String.Join(",", pkg.Workbook.Worksheets(1).Cells("A1:D1").Select(Function(c) c.Text)))
            End Using
            frm.btnImportar.PerformClick()
            ' The bar-code row matched 11005 and the supplier-code row matched 11006; the third
            ' row is listed among the codes not found.
            Assert.Equal({11005, 11006}, frm.dgvExcelProcesado.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem.Producto, producto).id))
            Assert.Equal("0000000000017", CType(frm.dgvCodigosNoEncontrados.Rows(0).DataBoundItem, producto).cod_bar)
            frm.btnActualizarPrecios.PerformClick()
            ' The update button is disabled once the prices have been written.
            Assert.False(frm.btnActualizarPrecios.Enabled)
            frm.Close()
        End Using
        Assert.Equal("95000.00", PrecioVenta(11005))
        Assert.Equal("450000.00", PrecioVenta(11006))
        ' The history table holds the previous 90000.00 value for product 11005, which 95000
        ' replaced.
        Assert.Equal("90000.00", BD.Escalar("SELECT GROUP_CONCAT(CAST(importe AS CHAR)) FROM producto_calculo_historico WHERE producto_id = 11005 AND tipo_producto_calculo_id = 11004"))
        ' One log row is expected per updated product, keyed by product id.
        Assert.Equal("11005,11006", BD.Escalar("SELECT GROUP_CONCAT(l.clave ORDER BY l.clave) FROM log l JOIN log_categoria c ON c.id = l.log_categoria_id " &
                                               "WHERE c.nombre = 'ACTUALIZAR PRECIO VENTA DESDE EXCEL'"))
    End Sub

    <Fact>
    Public Sub UnaHojaSinLaColumnaMayoristaSeImporta()
        ' A single row of three values makes Hoja write no Mayorista column at all.
        Dim libro = Hoja("precios_sin_mayorista", {"7791100110059", "", 96000})
        Using principal As New FrmPrincipal, dlg As New Dialogos(libro)
            Dim frm = Abrir(principal)
            frm.btnImportar.PerformClick()
            Assert.Equal({11005}, frm.dgvExcelProcesado.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem.Producto, producto).id))
            ' The update button stays enabled, showing the row was accepted without the wholesale
            ' column.
            Assert.True(frm.btnActualizarPrecios.Enabled)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LaFilaSeReconocePorCodigoDeBarrasDeProveedorOAmbosJuntos()
        ' Both codes of one product; both codes of different products; a repeated row.
        Dim libro = Hoja("precios_codigos", {"7791100110011", "PRV-TOS", 0, 0}, {"7791100110011", "PRV-LIC", 0, 0}, {"7791100110011", "PRV-TOS", 0, 0}, {"", "PRV-CAF", 0, 0})
        Using principal As New FrmPrincipal, dlg As New Dialogos(libro)
            Dim frm = Abrir(principal)
            frm.btnImportar.PerformClick()
            Dim filas = frm.dgvExcelProcesado.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DataBoundItem).ToList
            ' Four rows give three results: the repeated row is dropped, both codes of one product
            ' give 11001, mismatched codes give 11001 again, and the supplier-only row gives
            ' 11004.
            Assert.Equal({11001, 11001, 11004}, filas.Select(Function(t) CType(t.Producto, producto).id))
            ' auxBoolean is set only on the row whose bar code and supplier code belong to
            ' different products.
            Assert.Equal({False, True, False}, filas.Select(Function(t) CBool(t.auxBoolean)))
            Assert.Equal("PRV-LIC", CType(frm.dgvCodigosNoEncontrados.Rows(0).DataBoundItem, producto).cod_bar_proveedor)
            frm.Close()
        End Using
        ' Prices that did not change are not written again.
        Dim p As New producto
        p.FillByproducto(11004, ClsVariablesSesion.Instancia.getConn)
        ' False here means nothing was written, because product 11004's prices are unchanged.
        Assert.False(New ClsProducto().ActualizarProductosCalculos(p, ClsMain.FechaHora))
    End Sub

End Class
