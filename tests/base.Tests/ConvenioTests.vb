Imports System.Reflection
Imports modEntities
Imports Telerik.WinControls.UI

''' <summary>
''' FrmConvenio, the bank-debit screen, as the main window opens it, on its seed rows: point
''' of sale 14001 with agreements 14001-14007 and their members 14001-14011 (categories 1 and 2
''' offered); the agreement accounts 114100xx are not touched.
''' </summary>
Public Class ConvenioTests

    Private Shared ReadOnly Diciembre As New Date(2026, 12, 1)

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>Opens the screen from the menu and searches the agreement's month, with every category ticked as it opens.</summary>
    Private Shared Function Buscar(ppal As FrmPrincipal, formaPago As Integer, Optional mes As Date = #12/1/2026#) As FrmConvenio
        ppal.Show()
        ppal.mnuConvenio.PerformClick()
        Application.DoEvents()
        Dim frm = ppal.MdiChildren.OfType(Of FrmConvenio).Last
        frm.cbxFormaPago.SelectedItem = frm.cbxFormaPago.Items.Cast(Of forma_pago).Single(Function(f) f.id = formaPago)
        frm.dtpGeneracion.Value = mes
        frm.btnBuscarProceso.PerformClick()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Clientes(frm As FrmConvenio) As String
        Return String.Join(",", frm.dgvProceso.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, libro_diario).Entidad.apellido))
    End Function

    Private Shared Function Categorias(frm As FrmConvenio) As RadCheckedDropDownList
        Return frm.pnlCatCliente.Controls.OfType(Of RadCheckedDropDownList).Single
    End Function

    ''' <summary>The newest sheet the screen exported to the Desktop from that grid, as text.</summary>
    Private Shared Function Exportado(grilla As String) As String
        Dim ruta = New DirectoryInfo(Rendicion.Escritorio).GetFiles(grilla & "_*.xlsx").OrderBy(Function(f) f.LastWriteTime).Last.FullName
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(ruta))
            Return String.Join(";", pkg.Workbook.Worksheets(1).Cells.Select(Function(c) c.Text))
        End Using
    End Function

    ''' <summary>
    ''' An answer that works the dialog once it has loaded (Mono shows it before its Load), so
    ''' that the messages it opens in turn are answered too.
    ''' </summary>
    Private Shared Function Cargado(accion As Action(Of Form)) As Action(Of Form)
        Return Sub(f)
                   Dim espera As New Timer With {.Interval = 300}
                   AddHandler espera.Tick, Sub()
                                               espera.Dispose()
                                               accion(f)
                                           End Sub
                   espera.Start()
               End Sub
    End Function

    Private Shared Function Habil(desde As Date) As Date
        Do While desde.DayOfWeek = DayOfWeek.Saturday OrElse desde.DayOfWeek = DayOfWeek.Sunday
            desde = desde.AddDays(1)
        Loop
        Return desde
    End Function

    <Fact>
    Public Sub BuscarListaLasCuotasImpagasDelConvenioDelMes()
        Using ppal As New FrmPrincipal
            Dim frm = Buscar(ppal, 14001)
            ' CORIA is of category 3, which the parameter does not offer.
            Assert.Equal("ARIAS,BRAVO,DUARTE", Clientes(frm))
            Assert.Equal("Total Registro: 3", frm.lblTotalReg.Text)
            Assert.True(frm.btnConfirmar.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' Generar writes the file through the agreement's generator at the path given in the save
    ''' dialog, then shows the report; DUARTE's credit balance keeps him out of the Corrientes file
    ''' and goes to a sheet; Columbia's member without a CBU is exported on request.
    ''' </summary>
    <Theory>
    <InlineData(14001, "ctesda.txt", "0940099300010000014000011", "ARIAS, ANA|BRAVO, BRUNO|TOTAL: 2 lineas")>
    <InlineData(14002, "nacint.txt", "0599CA00001400005", "ESPINDOLA, EVA|TOTAL: 1 lineas")>
    <InlineData(14003, "columbia.xls", "3890001710000014000066", Nothing)>
    Public Sub GenerarEscribeElArchivoDelBancoYMuestraElReporte(formaPago As Integer, archivo As String, clave As String, reporte As String)
        Dim ruta = Path.Combine(Rendicion.Carpeta("convenio_" & formaPago), archivo)
        Dim columbia = archivo.EndsWith(".xls")
        ' Sure? yes; the path; Columbia says it wrote .xlsx, then the count, then offers the members without a CBU.
        Dim respuestas As Object() = If(columbia, {DialogResult.Yes, ruta, DialogResult.OK, DialogResult.OK, DialogResult.Yes}, {DialogResult.Yes, ruta})
        Using ppal As New FrmPrincipal, dlg As New Dialogos(respuestas)
            Dim frm = Buscar(ppal, formaPago)
            Dim reportes = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Count
            frm.dtpVencBanco.Value = Habil(ClsMain.FechaHoy.AddDays(1))
            frm.btnConfirmar.PerformClick()
            If columbia Then
                Assert.Contains(clave, Texto(Path.ChangeExtension(ruta, ".xlsx")))
                Assert.Contains("GIMENEZ, GLORIA", Exportado("dgvClienteNBCHSinCBU"))
                Assert.Equal(reportes, Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Count)
                Return
            End If
            Assert.Contains(clave, File.ReadAllText(ruta))
            Using rep = Application.OpenForms.OfType(Of modReportes.FrmConsultaReports).Last
                Assert.Equal(reporte, String.Join("|", CType(rep.ReportViewer1.Report.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Cliente"))))
            End Using
            If formaPago = 14001 Then
                Assert.DoesNotContain("40140004", File.ReadAllText(ruta))
                Assert.Contains("DUARTE, DIEGO", Exportado("dgvArchivoTarjeta"))
            End If
        End Using
    End Sub

    Private Shared Function Texto(ruta As String) As String
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(ruta))
            Return String.Join(";", pkg.Workbook.Worksheets(1).Cells.Select(Function(c) c.Text))
        End Using
    End Function

    <Fact>
    Public Sub GenerarSinFilasDaElMensajeDelPrograma()
        Using ppal As New FrmPrincipal, dlg As New Dialogos()
            ' October: the first instalments fall due in November.
            Dim frm = Buscar(ppal, 14001, #10/1/2026#)
            Assert.Equal(0, frm.dgvProceso.Rows.Count)
            Assert.False(frm.btnConfirmar.Enabled)
            GetType(FrmConvenio).GetMethod("btnConfirmar_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm.btnConfirmar, EventArgs.Empty})
            Assert.Equal({"Atencion: No existen Registros o No realizó la búsqueda del Convenio"}, dlg.Mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub ArmarArchivosAbreElArmadoPorLotesConLasFilasYLaFechaDelBanco()
        Dim carpeta = Rendicion.Carpeta("convenio_lotes")
        Dim fecha = Habil(ClsMain.FechaHoy.AddDays(1))
        Dim pendientes = -1, fechaLotes As Date
        Dim armar = Cargado(Sub(f)
                                Dim lotes = CType(f, FrmArmadoArchivoLotes)
                                pendientes = lotes.dgvPendientes.Rows.Count
                                fechaLotes = lotes.dtpFechaDebito.Value.Date
                                lotes.txtCarpeta.Text = carpeta
                                lotes.btnGenerar.PerformClick()
                                lotes.Close()
                            End Sub)
        ' The lots form; its sure? yes; its done.
        Using ppal As New FrmPrincipal, dlg As New Dialogos(armar, DialogResult.Yes, DialogResult.OK)
            Dim frm = Buscar(ppal, 14004)
            frm.dtpVencBanco.Value = fecha
            Assert.True(frm.btnArmarArchivos.Visible AndAlso frm.btnArmarArchivos.Enabled)
            frm.btnArmarArchivos.PerformClick()
        End Using
        Assert.Equal(1, pendientes)
        Assert.Equal(fecha, fechaLotes)
        Dim nombre = Path.Combine(carpeta, "ORI" & ClsMain.FechaHoy.ToString("ddMM") & "1.246")
        Assert.Contains("0340123410000014000088", File.ReadAllText(nombre))
    End Sub

    ''' <summary>The grid's menu: the member's screen, the card number when it is missing, and Excel.</summary>
    <Fact>
    Public Sub MenuDeLaGrillaModificaClienteYNroDeTarjetaYExportaAExcel()
        Dim visto As String = Nothing
        Dim asociado = Cargado(Sub(f)
                                   visto = CType(f, FrmAsociado).txtApellido.Text
                                   CType(f, FrmAsociado).btnCerrarCliente.PerformClick()
                               End Sub)
        Dim tarjeta As Action(Of Form) = Sub(f)
                                             CType(f, FrmIngresar).txtValor.Text = "6042014000000099"
                                             CType(f, FrmIngresar).btnAceptar.PerformClick()
                                         End Sub
        Using ppal As New FrmPrincipal, dlg As New Dialogos(asociado, tarjeta)
            Dim frm = Buscar(ppal, 14005)
            Assert.True(frm.colNroTarjeta.Visible)
            frm.dgvProceso.CurrentCell = frm.dgvProceso.Rows(0).Cells(1)
            frm.cmsModificarCliente.Show(frm.dgvProceso, Point.Empty)
            Assert.True(frm.btnModificarNroTarjeta.Visible)
            frm.btnModificarCliente.PerformClick()
            Assert.Equal("IBARRA", visto)
            frm.dgvProceso.CurrentCell = frm.dgvProceso.Rows(0).Cells(1)
            frm.btnModificarNroTarjeta.PerformClick()
            frm.cmsModificarCliente.Close()
            frm.ExcelToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal("6042014000000099", BD.Escalar("SELECT comprobante FROM pago_ctacte WHERE pago_id = 14009"))
        Assert.Contains("IBARRA, INES", Exportado("dgvProceso"))
    End Sub

    ''' <summary>
    ''' The month's last day bounds the instalments; the categories ticked filter the members (at
    ''' least one must be); with no categories in the parameter there is no filter.
    ''' </summary>
    <Fact>
    Public Sub LasCuotasSeFiltranPorMesYCategoriasDelParametro()
        Using ppal As New FrmPrincipal
            Dim frm = Buscar(ppal, 14001, #11/1/2026#)
            Assert.Equal("ARIAS,BRAVO,DUARTE", Clientes(frm))
            Dim cats = Categorias(frm)
            Assert.Equal({"ADM. PUBLICA", "SECTOR PRIVADO ACTIVO"}, cats.Items.Select(Function(i) i.Text))
            cats.Items(0).Checked = False
            frm.btnBuscarProceso.PerformClick()
            Assert.Equal("ARIAS,DUARTE", Clientes(frm))
            Assert.Equal("Total Registro: 2", frm.lblTotalReg.Text)
            cats.Items(1).Checked = False
            frm.btnBuscarProceso.PerformClick()
            Assert.Equal(0, frm.dgvProceso.Rows.Count)
            Assert.Equal("Debe seleccionar al menos una categoría de cliente.", frm.ErrorProvider1.GetError(frm.btnBuscarProceso))
        End Using
        Try
            BD.Escalar("UPDATE parametro SET valor = '' WHERE nombre = 'CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO'")
            Using ppal As New FrmPrincipal
                Dim frm = Buscar(ppal, 14001)
                Assert.False(frm.pnlCatCliente.Visible)
                Assert.Equal("ARIAS,BRAVO,CORIA,DUARTE", Clientes(frm))
            End Using
        Finally
            BD.Escalar("UPDATE parametro SET valor = '1,2' WHERE nombre = 'CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO'")
        End Try
    End Sub

    ''' <summary>
    ''' A number in FORMATO_BANCO stands for an account (11410031: the finance company's sheet); a
    ''' payment method with no generator gets the program's message and no file.
    ''' </summary>
    <Fact>
    Public Sub ElGeneradorSeEligePorFormatoBancoYSinGeneradorSeAvisa()
        Using ppal As New FrmPrincipal, dlg As New Dialogos(DialogResult.Yes, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
            Dim frm = Buscar(ppal, 14006)
            frm.dtpVencBanco.Value = Habil(ClsMain.FechaHoy.AddDays(1))
            frm.btnConfirmar.PerformClick()
            Assert.Contains("JUAREZ, JULIO", Exportado("dgvArchivoTarjeta"))
            frm = Buscar(ppal, 14007)
            frm.dtpVencBanco.Value = Habil(ClsMain.FechaHoy.AddDays(1))
            frm.btnConfirmar.PerformClick()
            Assert.Equal("Atencion: No se encontro el proceso de generacion para OTRO BANCO ARCHIVOS", dlg.Mensajes.Last)
        End Using
    End Sub

    ''' <summary>
    ''' A weekend bank date stops Generar (after warning when chosen) but the members with a
    ''' credit balance are still exported.
    ''' </summary>
    <Fact>
    Public Sub FechaDeBancoEnFinDeSemanaYSaldoAFavor()
        Dim sabado = ClsMain.FechaHoy.AddDays(7 + DayOfWeek.Saturday - ClsMain.FechaHoy.DayOfWeek)
        Using ppal As New FrmPrincipal, dlg As New Dialogos()
            Dim frm = Buscar(ppal, 14001)
            frm.dtpVencBanco.Value = sabado
            frm.btnConfirmar.PerformClick()
            Assert.Equal(2, dlg.Mensajes.Where(Function(m) m = "Atencion: Seleccione un dia distinto a Sabado y Domingo").Count)
            Assert.Equal("ARIAS,BRAVO", String.Join(",", frm.dgvProceso.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.DataBoundItem IsNot Nothing).Select(Function(r) CType(r.DataBoundItem, libro_diario).Entidad.apellido)))
        End Using
        Assert.Contains("DUARTE, DIEGO", Exportado("dgvArchivoTarjeta"))
    End Sub

End Class
