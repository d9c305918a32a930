Imports modEntities

''' <summary>The bank-debit files: ClsConvenios' generators, the lot generator and its form, and FrmUnificarConvenios.</summary>
Public Class ConveniosTests

    ''' <summary>
    ''' The month's last day bounds the instalments loaded and is the due date given to every
    ''' generator.
    ''' </summary>
    Private Shared ReadOnly Vencimiento As New Date(2026, 11, 30)

    Public Sub New()
        ' The seed rows used below (accounts 114100xx, entities, invoice 21) are expected as
        ' BD.Iniciar leaves them.
        BD.Iniciar()
    End Sub

    ''' <summary>The agreement's unpaid instalments, loaded as FrmConvenio loads them.</summary>
    Private Shared Function Convenio(cuenta As Integer) As ClsConvenios
        Dim cls As New ClsConvenios
        ' The tests read the loaded instalments from cls.lstLibroDiario after this call.
        cls.CuentaCorriente(Vencimiento, cuenta, False, Nothing)
        Return cls
    End Function

    ''' <summary>
    ''' Runs a generator as FrmConvenio does, answering its save dialog with a path in a fresh
    ''' folder, which may hold an earlier file there; returns the file it wrote and the rows left
    ''' out (errors and clients without CBU).
    ''' </summary>
    Private Shared Function Generar(nombre As String, cuenta As Integer, Optional ByRef errores As Integer = 0, Optional anterior As String = Nothing) As String
        ' The folder is per generator name. Columbia's path ends in .xls and every other ends in
        ' .txt.
        Dim ruta = Path.Combine(Rendicion.Carpeta("conv_" & nombre), nombre & If(nombre = "Columbia", ".xls", ".txt"))
        ' An earlier file at the same path lets the width test show that the new file replaces it.
        If anterior IsNot Nothing Then File.WriteAllText(ruta, anterior)
        Dim cls = Convenio(cuenta)
        Dim n As Integer, msg As String = "", sinCbu As New List(Of cliente)
        ' The card and finance-company generators write into a grid and export it instead of
        ' asking for a path.
        Dim enGrilla = nombre = "Tarjeta" OrElse nombre = "CF"
        ' The save dialog takes the path: the sheets go to the Desktop with none, and CABAL counts its rows first.
        Dim respuestas As Object() = If(enGrilla, {}, If(nombre = "Cabal", {DialogResult.OK, ruta}, {ruta}))
        Using dlg As New Dialogos(respuestas), frm As New Form, grilla As New DataGridView With {.Name = "dgv" & nombre}
            frm.Controls.Add(grilla)
            frm.Show()
            ' Each generator gets the same due date. The extra arguments (n, msg, the strings, the
            ' category, the grid, sinCbu) differ by bank and are passed as shown.
            Select Case nombre
                Case "CtesDA" : cls.ArchBancoCtesDA(Vencimiento, n, msg)
                Case "CtesDD" : cls.ArchBancoCtesDD(Vencimiento, n, msg)
                Case "NacionDD" : cls.ArchBcoNacionDirecto(Vencimiento, n, "7")
                Case "NacionInt" : cls.ArchBcoNacionInteligente(Vencimiento, n, "3")
                Case "NbchDA" : cls.ArchNBCHDA_NuevoFormato(Vencimiento, ClsConvenios.CategoriaNBCH.SC, "001125", sinCbu)
                Case "NbchDD" : cls.ArchNBCHDD(Vencimiento, sinCbu)
                Case "Rio" : cls.ArchivoBcoRioDebitoDirecto(Vencimiento, n, "1")
                Case "EntreRios" : cls.ArchivoBcoEntreRios(Vencimiento, n, "1")
                Case "Macro" : cls.GenerarArchivoMacro(Vencimiento, n, "1")
                Case "Galicia" : cls.GenerarArchivoGalicia(Vencimiento, n, "0001")
                Case "Naranja" : cls.ArchivoNaranja(Vencimiento, n, "1")
                Case "Comafi" : cls.GenerarArchivoComafi(Vencimiento, n, "1")
                Case "Cabal" : cls.GenerarArchivoCABAL(Vencimiento, n, msg, grilla)
                Case "Tarjeta" : cls.GenerarArchivoTarjetaCredito(Vencimiento, n, msg, grilla)
                Case "CF" : cls.GenerarExcelCompaniaFinanciera(Vencimiento, n, msg, grilla)
                Case "Tuya" : cls.ArchTarjetaCreditoNBCH(Vencimiento)
                Case "Columbia" : cls.ArchDebitoDirectoColumbia(Vencimiento, sinCbu)
                Case "Patagonia" : cls.ArchivoBcoPatagonia(Vencimiento, n, 1)
            End Select
        End Using
        ' Rows left out are both generator errors and clients gathered in sinCbu, so one count
        ' covers both.
        errores = cls.lstLibroDiarioErrores.Count + sinCbu.Count
        ' The card and finance-company sheets go to the Desktop; Columbia falls back to .xlsx without Excel.
        If enGrilla Then Return Directory.GetFiles(Rendicion.Escritorio, "dgv" & nombre & "_*.xlsx").Max
        ' Columbia's result is read from the .xlsx beside the requested .xls.
        Return If(nombre = "Columbia", Path.ChangeExtension(ruta, ".xlsx"), ruta)
    End Function

    Private Shared Function Texto(ruta As String) As String
        ' Text files are read as they are. For .xlsx the first sheet's cell texts are joined with
        ' ";".
        If Not ruta.EndsWith(".xlsx") Then Return File.ReadAllText(ruta)
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(ruta))
            Return String.Join(";", pkg.Workbook.Worksheets(1).Cells.Select(Function(c) c.Text))
        End Using
    End Function

    <Theory>
    <InlineData("CtesDA", 11410001, "0940099300010000012345671", 0)>
    <InlineData("CtesDD", 11410002, "RUIZPEDRO", 0)>
    <InlineData("NacionDD", 11410015, "0000000000000028333444", 0)>
    <InlineData("NacionInt", 11410016, "0599CA00001234567", 0)>
    <InlineData("NbchDA", 11410014, "000027326667779", 1)>
    <InlineData("NbchDD", 11410014, "3110002811000055555553", 1)>
    <InlineData("Rio", 11410025, "0110599520000012345678", 1)>
    <InlineData("EntreRios", 11410037, "0340123400012345678904", 0)>
    <InlineData("Macro", 11410028, "27294445558", 0)>
    <InlineData("Galicia", 11410033, "2850590940090418135201", 0)>
    <InlineData("Naranja", 11410029, "5895620000001234", 0)>
    <InlineData("Comafi", 11410034, "SILVIA;MEDINA;silvia.medina@example.com;14;27326667779", 0)>
    <InlineData("Cabal", 11410043, "6042010000005678", 0)>
    <InlineData("Tarjeta", 11410043, "6042010000005678", 0)>
    <InlineData("CF", 11410041, "LOPEZ, CARLOS", 0)>
    <InlineData("Tuya", 11410040, "5046200011112222", 0)>
    <InlineData("Columbia", 11410042, "3890001788000098765432", 0)>
    <InlineData("Patagonia", 11410020, "0340123400012345678904", 1)>
    Public Sub CadaGeneradorEscribeLaCuotaDelClienteEnLaRutaElegida(nombre As String, cuenta As Integer, clave As String, sinCbu As Integer)
        Dim errores As Integer
        Dim contenido = Texto(Generar(nombre, cuenta, errores))
        ' The expected field is a fragment of the client's line in that bank's layout.
        Assert.Contains(clave, contenido)
        ' A client without a CBU (SOSA) is left out of the file and listed.
        Assert.Equal(sinCbu, errores)
        Assert.DoesNotContain("26222333", contenido)
    End Sub

    ''' <summary>
    ''' Every record of a fixed-width file has its layout's width, and a detail field shows the
    ''' padding: CBU parts, amounts in cents with leading zeros, dates, blank-filled texts. The
    ''' path chosen holds an earlier batch, which the new file replaces.
    ''' </summary>
    <Theory>
    <InlineData("CtesDA", 11410001, "250,250", 0, 33, "0940099300010000012345671")>
    <InlineData("CtesDD", 11410002, "250,250", 0, 15, "VENTALIBRO10122026")>
    <InlineData("NacionDD", 11410015, "204,204,204", 1, 29, "0000100000")>
    <InlineData("NacionInt", 11410016, "128,128,128", 1, 1, "0599CA00001234567000000000100000")>
    <InlineData("NbchDD", 11410014, "200,200,200", 1, 150, "202611300000100000202612100000100000")>
    <InlineData("Rio", 11410025, "34,176", 1, 34, "0110599520000012345678202611300000000000100000")>
    <InlineData("EntreRios", 11410037, "94,94", 1, 3, "03401234000123456789040000000010000010   ")>
    <InlineData("Macro", 11410028, "220,220", 1, 21, "28505903004009041813520")>
    <InlineData("Naranja", 11410029, "115,115,115", 1, 17, "00000010000020261001")>
    <InlineData("NbchDA", 11410014, "83,83", 0, 10, "0000200005555555SC999999")>
    <InlineData("Tuya", 11410040, "85,85,85", 1, 48, "000000010000011/261@@@")>
    <InlineData("Patagonia", 11410020, "200,200,200,200,200,200,200,200,200,200,200,200", 1, 56, "30112026CUOTA VTA ")>
    Public Sub CadaRegistroTieneElAnchoYLosCamposRellenosDelDiseno(nombre As String, cuenta As Integer, anchos As String, detalle As Integer, desde As Integer, campo As String)
        ' "LOTE ANTERIOR" is 13 characters long. If the file were appended to, that length would
        ' lead the widths and fail the next assert.
        Dim lineas = File.ReadAllLines(Generar(nombre, cuenta, anterior:="LOTE ANTERIOR" & Environment.NewLine))
        ' Widths are joined in file order, so the line count is checked too. "250,250" means
        ' exactly two lines of 250 characters each.
        Assert.Equal(anchos, String.Join(",", lineas.Select(Function(l) l.Length)))
        ' detalle is the zero-based line and desde the zero-based column of the padded field.
        Assert.Equal(campo, lineas(detalle).Substring(desde, campo.Length))
    End Sub

    <Fact>
    Public Sub PatagoniaParteLaCuotaEnLineasHastaElImporteDelParametro()
        Dim cls = Convenio(11410020)
        ' Single fails unless entity 10 has exactly one unpaid instalment on this account.
        Dim romero = cls.lstLibroDiario.Single(Function(l) l.entidad_id = 10)
        Dim ruta = Path.Combine(Rendicion.Carpeta("pata_partida"), "ORI.246")
        Dim propia As New Date(2026, 12, 21)
        Try
            ' The insert-or-update makes the split amount 300 whether or not the row exists.
            ' Finally puts it back to 200.
            BD.Escalar("INSERT INTO parametro (nombre, valor) VALUES ('PATAGONIA IMPORTE CUOTA DIVIDIDO', '300') ON DUPLICATE KEY UPDATE valor = '300'")
            ' The dictionary gives this row its own debit date, which replaces Vencimiento in the
            ' detail lines.
            Dim res = cls.EscribirArchivoBcoPatagonia({romero}.ToList, Vencimiento, ruta, New Dictionary(Of libro_diario, Date) From {{romero, propia}})
            Assert.True(res.ArchivoEscrito)
            ' 1000 split in chunks of 300 gives 300 + 300 + 300 + 100, which is 4 lines with the
            ' total unchanged.
            Assert.Equal({4, 1000D}, {res.CantidadLineas, res.Total})
            Dim lineas = File.ReadAllLines(ruta)
            ' 1000 goes out as 300, 300, 300 and 100, numbered in the reference, on the row's own date.
            Assert.Equal({"01-16 0000030000", "02-16 0000030000", "03-16 0000030000", "04-16 0000010000"},
                         lineas.Skip(1).Take(4).Select(Function(l) l.Substring(99, 5) & " " & l.Substring(104, 10)))
            ' Columns 56 to 63 hold the date as day, month and year.
            Assert.All(lineas.Skip(1).Take(4), Sub(l) Assert.Equal("21122026", l.Substring(56, 8)))
            ' The trailer follows the header and the 4 details. It repeats the line count and the
            ' total in cents.
            Assert.Equal("T0000004000000000100000", lineas(5).TrimEnd)
        Finally
            BD.Escalar("UPDATE parametro SET valor = '200' WHERE nombre = 'PATAGONIA IMPORTE CUOTA DIVIDIDO'")
        End Try
    End Sub

    <Fact>
    Public Sub LaFabricaDaElGeneradorPatagoniaSoloALaFormaDePagoMarcadaParaLotes()
        Dim patagonia = ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = 11410020)
        Dim nbch = ClsEnumerados.Instancia.Formas_Pago.Find(Function(f) f.id = 11410003)
        ' Only the Patagonia payment method is enabled for lots. Nothing gives False instead of
        ' throwing.
        Assert.True(FabricaGeneradorArchivoLote.HabilitadoEnFormaPago(patagonia))
        Assert.False(FabricaGeneradorArchivoLote.HabilitadoEnFormaPago(nbch))
        Assert.False(FabricaGeneradorArchivoLote.HabilitadoEnFormaPago(Nothing))
        Dim gen = FabricaGeneradorArchivoLote.Obtener(patagonia.nombre, patagonia.cuenta_id, New ClsConvenios)
        Assert.IsType(Of GeneradorLotePatagonia)(gen)
        Assert.True(gen.UsaCBU)
        ' The NBCH format name gives no lot generator, so Obtener returns Nothing.
        Assert.Null(FabricaGeneradorArchivoLote.Obtener(nbch.getAdicional("FORMATO_BANCO"), nbch.cuenta_id, New ClsConvenios))
    End Sub

    Private Shared Function Dia(desde As Date, paso As Integer, habil As Boolean) As Date
        ' The loop steps by paso until whether the day is a weekday equals habil. From a Saturday
        ' with paso 1, True gives Monday and False gives Saturday itself.
        Do Until (desde.DayOfWeek <> DayOfWeek.Saturday AndAlso desde.DayOfWeek <> DayOfWeek.Sunday) = habil
            desde = desde.AddDays(paso)
        Loop
        Return desde
    End Function

    <Fact>
    Public Sub ArmadoPorLotesFiltraGeneraLasSecuenciasDelDiaRechazaFechasYDeshace()
        Dim cls = Convenio(11410020)
        Dim gen = FabricaGeneradorArchivoLote.Obtener("BCO PATAGONIA", 11410020, cls)
        Dim carpeta = Rendicion.Carpeta("lotes")
        Dim hoy = ClsMain.FechaHoy
        ' Files are named ORI, then today's day and month, then the day's sequence and .246. The
        ' second generation of the day is therefore ...2.246.
        Dim nombre = Function(sec As Integer) Path.Combine(carpeta, "ORI" & hoy.ToString("ddMM") & sec & ".246")
        ' Sure? yes; done; sure? yes; done; the weekend and past-date warnings; undo? yes.
        Using dlg As New Dialogos(DialogResult.Yes, DialogResult.OK, DialogResult.Yes, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.Yes),
              frm As New FrmArmadoArchivoLotes(gen, cls.lstLibroDiario.ToList, Dia(hoy, 1, True))
            frm.Show()
            frm.txtCarpeta.Text = carpeta
            Assert.Equal(3, frm.dgvPendientes.Rows.Count)
            ' DNI ending in 6: ROMERO only.
            frm.flpDigitos.Controls.OfType(Of CheckBox).Single(Function(c) c.Text = "6").Checked = True
            Assert.Equal({"ROMERO, LUIS"}, frm.dgvPendientes.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, FrmArmadoArchivoLotes.RegistroLote).Cliente))
            frm.btnGenerar.PerformClick()
            ' One client's batch file has 7 lines.
            Assert.Equal(7, File.ReadAllLines(nombre(1)).Length)
            ' The rest: ACOSTA goes to the day's second file; SOSA, without a CBU, stays pending.
            frm.btnGenerar.PerformClick()
            Assert.Contains("0110599520000012345678", File.ReadAllText(nombre(2)))
            Assert.Equal(1, frm.dgvPendientes.Rows.Count)
            Assert.Equal(2, frm.dgvGenerados.Rows.Count)
            ' The first weekend day from today and the last weekday before today are both
            ' rejected. That is why no third file exists.
            For Each fecha In {Dia(hoy, 1, False), Dia(hoy.AddDays(-1), -1, True)}
                frm.dtpFechaDebito.Value = fecha
                frm.btnGenerar.PerformClick()
            Next
            Assert.False(File.Exists(nombre(3)))
            frm.dgvGenerados.CurrentCell = frm.dgvGenerados.Rows(0).Cells(0)
            ' Undoing generated row 0 deletes its file and returns its client to pending, making 1
            ' + 1 = 2.
            frm.btnDeshacer.PerformClick()
            Assert.False(File.Exists(nombre(1)))
            Assert.Equal(2, frm.dgvPendientes.Rows.Count)
            Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("Seleccione un dia distinto a Sabado y Domingo"))
            Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("La fecha de debito no puede ser anterior a hoy"))
        End Using
    End Sub

    <Fact>
    Public Sub UnificarConveniosPasaLasLineasDeLaFacturaAUnaSolaCuenta()
        Dim fc As New factura
        ' Invoice 21 is loaded with its lines spread over two agreement accounts.
        fc.FillByfactura(21, ClsVariablesSesion.Instancia.getConn)
        Using dlg As New Dialogos(DialogResult.Yes), frm As New FrmUnificarConvenios(fc)
            frm.Show()
            Assert.Equal(2, frm.dgvUnificarConvenio.Rows.Count)
            ' The chosen account is where every line of the invoice must end.
            frm.cbxCuentas.SelectedValue = 11410036
            frm.btnUnificar.PerformClick()
            Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("La modificacion se realizo con exito"))
        End Using
        ' GROUP_CONCAT DISTINCT returns a single account only if all 6 rows of the invoice's
        ' voucher were moved to it.
        Assert.Equal("11410036:6", BD.Escalar("SELECT CONCAT(GROUP_CONCAT(DISTINCT cuenta_id), ':', COUNT(*)) FROM libro_diario WHERE comprobante = '0001-00000021'"))
    End Sub

End Class
