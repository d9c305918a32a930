Public Class ProcesoEcomTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    <Fact>
    Public Sub ProcesarCobraLasCuotasDelArchivoDeDescuentos()
        Dim id = BD.ClienteConCuotas("31000111", 11410035, 3, 1000D)
        ' jurisdiccion, clave, nombre, tipo doc, documento, cuota social and service amount in cents, ...
        Dim archivo = Path.Combine(Rendicion.Carpeta("ecom"), "descuentos.txt")
        File.WriteAllText(archivo, "01" & "0000000000001" & "SOCIO 31000111".PadRight(23) & "1" & "31000111" & "00010000" & "1" & "00140000" & "001" & New String(" "c, 11) & "N" & vbCrLf)
        Using frm As New FrmProcesoEcom, dlg As New Dialogos(archivo, DialogResult.OK)
            frm.Show()
            frm.btnImportar.PerformClick()
            Assert.Equal(1, frm.dgvArchivo.Rows.Count)
            frm.dtpVencimiento.Value = New Date(2026, 12, 31)
            frm.btnProcesar.PerformClick()
        End Using
        ' 100 + 1400 pay the first instalment and half the second; the total goes to the ECOM account.
        Assert.Equal("1:1000.00,2:500.00", BD.Escalar("SELECT GROUP_CONCAT(cuota, ':', haber ORDER BY cuota) FROM libro_diario l JOIN proceso p ON p.id = l.proceso_id " &
                                                       "WHERE p.operacion = 'DESCUENTO ECOM' AND l.entidad_id = @p0", id))
        Assert.Equal(1500D, CDec(BD.Escalar("SELECT debe FROM libro_diario WHERE cuenta_id = 11430201 ORDER BY id DESC LIMIT 1")))
    End Sub

    <Fact>
    Public Sub UnaLineaMalFormadaMuestraElErrorYNoDejaProcesar()
        Dim carpeta = Rendicion.Carpeta("ecom_mal")
        Dim linea = Function(dni As String) "01" & "0000000000001" & "SOCIO MAL".PadRight(23) & "1" & dni & "00010000" & "1" & "00140000" & "001" & New String(" "c, 11) & "N" & vbCrLf
        File.WriteAllText(Path.Combine(carpeta, "bien.txt"), linea("31000999"))
        ' A letter in the document field.
        File.WriteAllText(Path.Combine(carpeta, "mal.txt"), linea("31000999") & linea("3100A111"))
        Using frm As New FrmProcesoEcom, dlg As New Dialogos(Path.Combine(carpeta, "bien.txt"), Path.Combine(carpeta, "mal.txt"), DialogResult.OK)
            frm.Show()
            frm.btnImportar.PerformClick()
            Assert.True(frm.btnProcesar.Enabled)
            frm.btnImportar.PerformClick()
            Assert.Contains(dlg.Mensajes, Function(m) m.StartsWith("Error Importar: Error en la importación"))
            Assert.True(frm.Visible)
            Assert.False(frm.btnProcesar.Enabled)
            ' Both files were let go: the bad one can be corrected while the screen is open.
            File.WriteAllText(Path.Combine(carpeta, "bien.txt"), linea("31000998"))
            File.WriteAllText(Path.Combine(carpeta, "mal.txt"), linea("31000999"))
        End Using
    End Sub

    <Fact>
    Public Sub CadaImportacionEnLaMismaVentanaLeeSuArchivo()
        Dim carpeta = Rendicion.Carpeta("ecom_dos")
        Dim linea = Function(dni As String) "01" & "0000000000001" & ("SOCIO " & dni).PadRight(23) & "1" & dni & "00010000" & "1" & "00140000" & "001" & New String(" "c, 11) & "N" & vbCrLf
        ' The bank's layout: document at 82 (11), name at 234 (30), jurisdiction at 298, amount in cents at 346 (15).
        Dim banco = Function(dni As String) New String(" "c, 82) & dni.PadLeft(11, "0"c) & New String(" "c, 141) & ("BANCO " & dni).PadRight(30) & New String(" "c, 34) & "01" &
                                            New String(" "c, 46) & "000000000050000" & New String(" "c, 9) & vbCrLf
        File.WriteAllText(Path.Combine(carpeta, "uno.txt"), linea("31000901"))
        File.WriteAllText(Path.Combine(carpeta, "dos.txt"), linea("31000902") & linea("31000903"))
        File.WriteAllText(Path.Combine(carpeta, "banco.txt"), banco("31000904"))
        Using frm As New FrmProcesoEcom
            frm.Show()
            ' Each import answers its file dialog with the file; what it shows: any error, then the documents read.
            Dim importar = Function(boton As Button, archivo As String)
                               Using dlg As New Dialogos(Path.Combine(carpeta, archivo))
                                   boton.PerformClick()
                                   Return String.Join(",", dlg.Mensajes.Where(Function(m) m.StartsWith("Error")).Concat(
                                                      frm.dgvArchivo.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value))))
                               End Using
                           End Function
            Assert.Equal("31000901", importar(frm.btnImportar, "uno.txt"))
            ' The second import starts where the first left the bar (full) and still reads its own file.
            Assert.Equal("31000902,31000903", importar(frm.btnImportar, "dos.txt"))
            Assert.Equal("100%", frm.lblProgreso.Text)
            Assert.Equal("31000904", importar(frm.btnImportarBcoCtes, "banco.txt"))
            Assert.Equal("31000904", importar(frm.btnImportarBcoCtes, "banco.txt"))
            Assert.Equal(500D, CDec(frm.dgvArchivo.Rows(0).Cells(3).Value))
            Assert.True(frm.btnProcesar.Enabled)
        End Using
    End Sub

End Class
