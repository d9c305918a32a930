Imports modEntities

''' <summary>
''' Reads bank and card response folders through FrmRendiciones, checks which rows are confirmed and
''' against which accounts, then posts, renames and exports them. Each test writes its own folder on
''' the Desktop, and the dialog script answers the folder prompt first. The totals and counts on the
''' form's labels are checked alongside the grid rows.
''' </summary>
Public Class RendicionesTests

    ''' <summary>
    ''' The shared due date of every generated line, so all rows fall on one settlement date.
    ''' </summary>
    Private Shared ReadOnly Vencimiento As New Date(2026, 12, 10)

    ''' <summary>
    ''' xUnit creates the class anew for every test, so this runs before each one.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>A folder with a NBCH text file, a TUYA card file, a spreadsheet and a CSV.</summary>
    Private Shared Function CarpetaConRespuestas(nombre As String) As String
        ' Carpeta deletes and recreates the folder, so a rerun starts empty.
        Dim ruta = Rendicion.Carpeta(nombre)
        ' 150000 cents is 1500 for DNI 20111222; 99999999 is a second DNI, at 100.
        File.WriteAllLines(Path.Combine(ruta, "nbch.txt"), {LineaNbch("20111222", 150000, Vencimiento, "P"), LineaNbch("99999999", 10000, Vencimiento, "P")})
        ' TUYA lines for invoice 2 and for invoice 9999, each for 1000 with code 00.
        File.WriteAllLines(Path.Combine(ruta, "D1234567.20261210"), {LineaTuya(2, 1000, "00"), LineaTuya(9999, 1000, "00")})
        ' One spreadsheet row for id 3, for 1000, marked DEBITADO.
        ExcelCompaniaFinanciera(Path.Combine(ruta, "compania_financiera.xlsx"), {3, 1000, "SI", "DEBITADO"})
        CsvColumbia(Path.Combine(ruta, "columbia.csv"), "4;A1;3890001788000098765432;COBRADO;R00;1000;1000")
        Return ruta
    End Function

    Private Shared Function Filas(frm As FrmRendiciones) As List(Of ArchivoRespBco)
        ' Each grid row's DataBoundItem is the ArchivoRespBco it was bound to, so the list mirrors
        ' what the form shows.
        Return frm.dgvConvenio.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, ArchivoRespBco)).ToList
    End Function

    <Fact>
    Public Sub SeleccionarArchivoLeeCadaFormatoDeLaCarpeta()
        CarpetaConRespuestas("rend_lectura")
        Using frm As New FrmRendiciones, dlg As New Dialogos("rend_lectura")
            frm.Show()
            frm.btnSeleArchivo.PerformClick()
            Dim lst = Filas(frm)
            ' Six lines go into the four files, and five rows come out.
            Assert.Equal(5, lst.Count)
            Dim nbch = lst.Single(Function(x) x.vNDoc = "20111222")
            Assert.Equal(1500D, nbch.Importe)
            Assert.Equal("SI", nbch.Confirmado)
            Assert.Equal("11410003", nbch.CuentaConvenio)
            ' The other three confirmed rows, sorted by name for a stable comparison.
            Assert.Equal({"DIAZ, ANA", "GOMEZ, MARIA", "LOPEZ, CARLOS"}, lst.Where(Function(x) x.Confirmado = "SI" AndAlso x IsNot nbch).Select(Function(x) x.vAyN).OrderBy(Function(x) x))
            ' The TUYA line whose invoice is unknown stays, not confirmed, by the code's own check.
            Dim desconocida = lst.Single(Function(x) x.FacturaId = "9999")
            Assert.Equal("NO", desconocida.Confirmado)
            ' The confirmed total is 1500 from NBCH plus 1000 from each of the TUYA, spreadsheet
            ' and CSV rows: 4500.
            Assert.Equal(String.Format("Total Rendiciones: {0:c}", 4500D), frm.lblTotalConfir.Text)
            Assert.Equal("Cantidad de Confirmados: 4", frm.LblCantConfir.Text)
            ' The one unconfirmed row is the TUYA line for invoice 9999.
            Assert.Equal("No Confirmados: 1 Cliente", frm.lblError.Text)
            Assert.True(frm.btnConfirmar.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ElDebitoInteligenteDelBancoNacionConfirmaLaFacturaPagadaPorSuConvenio()
        ' A header, then the detail of invoice 8, paid through the agreement 11410016.
        File.WriteAllLines(Path.Combine(Rendicion.Carpeta("rend_bna_int"), "bna.txt"),
                           {("11630100000000000PD").PadRight(128), ("20599CA00001234567" & "000000000100000" & Vencimiento.ToString("yyyyMMdd") & "0" & "".PadRight(30) & "0000000008").PadRight(128)})
        Using frm As New FrmRendiciones, dlg As New Dialogos("rend_bna_int")
            frm.Show()
            frm.btnSeleArchivo.PerformClick()
            Dim fila = Filas(frm).Single
            ' Comparing the three values as one array reports all of them when the assertion
            ' fails.
            Assert.Equal({"8", "SI", "11410016"}, {fila.FacturaId, fila.Confirmado, fila.CuentaConvenio})
            Assert.Equal(1000D, fila.Importe)
        End Using
    End Sub

    <Fact>
    Public Sub UnaCobranzaMacroEnTxtYUnaRespuestaPatagoniaSeLeenConSusCuentas()
        ' As a Banco Nacion settlement leaves it: its own credit account.
        BD.Escalar("INSERT INTO parametro (nombre, valor) VALUES ('CTA_CREDITO_BCONACION', '11210003') ON DUPLICATE KEY UPDATE valor = '11210003'")
        Dim ruta = Rendicion.Carpeta("rend_macro_pata")
        ' Macro: the DNI, the amount moved and the amount applied in cents, and P (paid).
        File.WriteAllLines(Path.Combine(ruta, "pagpa1210.txt"), {New String(" "c, 21) & "20111222".PadRight(28) & "00000150000" & New String(" "c, 7) & "285000012345678" &
                                                                 New String(" "c, 5) & "P" & New String(" "c, 20) & "00000150000"})
        ' Patagonia: a detail line of invoice 16 (member 10) for 3000, accepted (R00) on 10/12/2026.
        File.WriteAllLines(Path.Combine(ruta, "ORI10121.246"), {"D" & New String(" "c, 33) & "10".PadRight(55) & "16".PadLeft(15, "0"c) & "0000300000" & New String(" "c, 37) & "R00" &
                                                                New String(" "c, 18) & "10122026"})
        ' The folder holds the Macro .txt file and the Patagonia .246 file, which the assertions
        ' below tell apart by extension.
        Using frm As New FrmRendiciones, dlg As New Dialogos("rend_macro_pata")
            frm.Show()
            frm.btnSeleArchivo.PerformClick()
            Dim lst = Filas(frm)
            ' The Macro row gets 11210028 as its credit account, not the 11210003 just stored; its
            ' 150000 cents give 1500.
            Assert.Equal("SI|11410028|11210028|1500", String.Join("|", lst.Where(Function(x) x.NombreArchivo.EndsWith(".txt")).Select(Function(x) x.Confirmado & "|" & x.CuentaConvenio & "|" & x.CuentaCredito & "|" & x.Importe.ToString("0"))))
            ' Patagonia's 0000300000 is read as 3000.
            Assert.Equal("SI|11410020|11210020|3000", String.Join("|", lst.Where(Function(x) x.NombreArchivo.EndsWith(".246")).Select(Function(x) x.Confirmado & "|" & x.CuentaConvenio & "|" & x.CuentaCredito & "|" & x.Importe.ToString("0"))))
        End Using
    End Sub

    <Fact>
    Public Sub ConfirmarAsientaLaLiquidacionYRenombraLosArchivos()
        Dim ruta = CarpetaConRespuestas("rend_confirmar")
        ' The counts are taken beforehand because other tests also create processes and
        ' settlements.
        Dim procesosAntes = CInt(BD.Escalar("SELECT COUNT(*) FROM proceso WHERE operacion = 'LIQUIDACION BANCARIA'"))
        Dim rendicionesAntes = CInt(BD.Escalar("SELECT COUNT(*) FROM rendicion_proceso"))
        ' Every process this test creates has an id above this one, which the balance check relies
        ' on.
        Dim ultimoProceso = CInt(BD.Escalar("SELECT MAX(id) FROM proceso"))
        ' The folder, the TUYA errors notice, then: sure? yes; done; export now? no.
        Using frm As New FrmRendiciones, dlg As New Dialogos("rend_confirmar", DialogResult.OK, DialogResult.Yes, DialogResult.OK, DialogResult.No)
            frm.Show()
            frm.btnSeleArchivo.PerformClick()
            frm.btnConfirmar.PerformClick()
            Assert.False(frm.btnConfirmar.Enabled)
            Assert.Equal(String.Format("Total Cobrados: {0:c}", 4500D), frm.lblTotalCobrados.Text)
        End Using
        ' One settlement for each agreement account and date.
        Assert.Equal(procesosAntes + 4, CInt(BD.Escalar("SELECT COUNT(*) FROM proceso WHERE operacion = 'LIQUIDACION BANCARIA'")))
        ' 1500 pays the first instalment and half the second.
        Assert.Equal("1:1000.00,2:500.00", BD.Escalar("SELECT GROUP_CONCAT(cuota, ':', haber ORDER BY cuota) FROM libro_diario WHERE entidad_id = 2 AND haber > 0 AND cuenta_id = 11410003"))
        ' The same process that credited member 2's instalments debits 1500 to 11210001, the other
        ' side of the NBCH payment.
        Assert.Equal(1500D, CDec(BD.Escalar("SELECT SUM(debe) FROM libro_diario WHERE cuenta_id = 11210001 AND proceso_id = " &
                                            "(SELECT MAX(proceso_id) FROM libro_diario WHERE entidad_id = 2 AND cuenta_id = 11410003 AND haber > 0)")))
        ' One rendicion_proceso row for each settlement process, four again.
        Assert.Equal(rendicionesAntes + 4, CInt(BD.Escalar("SELECT COUNT(*) FROM rendicion_proceso")))
        ' Each entry balances.
        Assert.Equal(0D, CDec(BD.Escalar("SELECT SUM(debe - haber) FROM libro_diario WHERE proceso_id > @p0", ultimoProceso)))
        ' Every file in the folder, whatever its format, now has _procesado in its name.
        Assert.All(Directory.GetFiles(ruta), Sub(f) Assert.Contains("_procesado", f))
    End Sub

    <Fact>
    Public Sub BuscarDuplicadosQuitaUnaFilaYExportarEscribeLosNoConfirmados()
        Dim ruta = Rendicion.Carpeta("rend_duplicados")
        ' Two identical 1000 lines, plus a 200 line rejected with R.
        File.WriteAllLines(Path.Combine(ruta, "nbch.txt"), {LineaNbch("20111222", 100000, Vencimiento, "P"), LineaNbch("20111222", 100000, Vencimiento, "P"),
                                                              LineaNbch("20111222", 20000, Vencimiento, "R")})
        ' The folder; remove the duplicates? yes; done; then the two exports' notices.
        Dim libros = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length
        ' Yes answers the duplicate-removal question, and OK answers the notice that follows.
        Using frm As New FrmRendiciones, dlg As New Dialogos("rend_duplicados", DialogResult.Yes, DialogResult.OK)
            frm.Show()
            frm.btnSeleArchivo.PerformClick()
            Assert.Equal(3, Filas(frm).Count)
            ' One of the two identical lines is removed, leaving two rows.
            frm.btnBuscarDuplicado.PerformClick()
            Assert.Equal("Cantidad de Registros: 2", frm.lblRegistros.Text)
            ' Both exports run from the menu items, and the grid keeps its two rows afterwards.
            frm.mnuNoConfCsv.PerformClick()
            frm.mnuNoConfExcel.PerformClick()
            Assert.Equal(2, Filas(frm).Count)
        End Using
        ' The rejected line, and the confirmed one that carries a message.
        Dim csv = File.ReadAllLines(Path.Combine(Rendicion.Escritorio, "ResultadosRendicion.csv"))
        ' The CSV is expected to have three lines, one of them containing a quoted NO.
        Assert.Equal(3, csv.Length)
        Assert.Contains(csv, Function(l) l.Contains("""NO"""))
        ' The Excel export adds one workbook to the Desktop.
        Assert.Equal(libros + 1, Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length)
    End Sub

End Class
