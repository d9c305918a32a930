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
        End Using
    End Sub

End Class
