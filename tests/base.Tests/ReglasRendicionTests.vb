''' <summary>The rules that posting a settlement rests on: credit balances and reversals.</summary>
Public Class ReglasRendicionTests

    ''' <summary>
    ''' xUnit creates a new instance for every test, so this constructor runs before each one.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' The folder name is put ahead of the caller's answers, in the order the tests' own comments
    ''' give: the folder first, then the confirmations. The Using disposes both the form and the
    ''' answer script even when a click throws.
    ''' </summary>
    Private Shared Sub Procesar(carpeta As String, ParamArray respuestas() As Object)
        Using frm As New FrmRendiciones, dlg As New Dialogos({CObj(carpeta)}.Concat(respuestas).ToArray)
            frm.Show()
            ' Loading must come before confirming, because confirming posts what this click put in
            ' the grid.
            frm.btnSeleArchivo.PerformClick()
            frm.btnConfirmar.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub LoQueSobraDeLaDeudaQuedaComoSaldoAFavorYSeExporta()
        ' The 1000 debt against the 1500 paid below (150000 cents) leaves 500 over, which the
        ' assertion expects as a credit line with cuota 0.
        Dim id = BD.ClienteConCuotas("32000222", 11410003, 1, 1000D)
        Dim ruta = Rendicion.Carpeta("rend_saldo")
        File.WriteAllLines(Path.Combine(ruta, "nbch.txt"), {LineaNbch("32000222", 150000, New Date(2026, 12, 10), "P")})
        ' Counted before processing because the Desktop is shared with other tests, so the check
        ' below only looks at the increase.
        Dim libros = Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length
        ' sure? yes; done; export now? yes: the lines with a message, and the credit balances.
        Procesar("rend_saldo", DialogResult.Yes, DialogResult.OK, DialogResult.Yes)
        ' GROUP_CONCAT lists each credited line as cuota:haber in id order. So
        ' "1:1000.00,0:500.00" means instalment 1 was paid in full first, and then the 500 left
        ' over was posted with cuota 0.
        Assert.Equal("1:1000.00,0:500.00", BD.Escalar("SELECT GROUP_CONCAT(cuota, ':', haber ORDER BY id) FROM libro_diario WHERE entidad_id = @p0 AND haber > 0", id))
        ' Two new workbooks appear, one for each export named in the answers' comment, because the
        ' last answer accepted exporting.
        Assert.Equal(libros + 2, Directory.GetFiles(Rendicion.Escritorio, "*.xlsx").Length)
    End Sub

    <Fact>
    Public Sub LasCuotasDelConvenioSeCobranAunqueSuFormaDePagoNoTengaElNumeroDeLaCuenta()
        ' A payment method on the NBCH account whose id is not the account's number.
        BD.Escalar("INSERT INTO forma_pago (id, nombre, tipo, cuenta_id) VALUES (9301, 'NBCH CUOTAS', 'CTA CTE', 11410003)")
        ' Two instalments of 1000, as the later 1:1000.00,2:500.00 result shows.
        Dim id = BD.ClienteConCuotas("32000333", 11410003, 2, 1000D)
        Try
            ' Both the ledger lines and the invoice's payments are moved to method 9301, so the
            ' only link left to the account is forma_pago.cuenta_id 11410003. The assertion then
            ' shows the instalments are still matched to the settlement.
            BD.Escalar("UPDATE libro_diario SET forma_pago_id = 9301 WHERE entidad_id = @p0; UPDATE pago p JOIN factura f ON f.id = p.factura_id SET p.forma_pago_id = 9301 WHERE f.entidad_id = @p0", id)
            File.WriteAllLines(Path.Combine(Rendicion.Carpeta("rend_forma_pago"), "nbch.txt"), {LineaNbch("32000333", 150000, New Date(2026, 12, 10), "P")})
            ' sure? yes; done; export now? no.
            Procesar("rend_forma_pago", DialogResult.Yes, DialogResult.OK, DialogResult.No)
            ' 1500 pays the first instalment and half the second, with no credit balance.
            Assert.Equal("1:1000.00,2:500.00", BD.Escalar("SELECT GROUP_CONCAT(cuota, ':', haber ORDER BY id) FROM libro_diario WHERE entidad_id = @p0 AND haber > 0", id))
        Finally
            ' These lines sit in Finally, so the inserted method and the shared
            ' ClsEnumerados.Instancia are reset even when an assertion fails.
            BD.Escalar("DELETE FROM forma_pago WHERE id = 9301")
            modEntities.ClsEnumerados.Instancia = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub LasCuotasDeUnaVentaDelProgramaSeCobranConLaLiquidacion()
        ' A member's sale of 2000 on NBCH in two instalments, posted by the program.
        Dim id = CInt(BD.Escalar("INSERT INTO entidad (apellido, nombre, nro_documento) VALUES ('SOCIO', '32000555', '32000555'); SELECT LAST_INSERT_ID()"))
        BD.Escalar("INSERT INTO cliente (entidad_id) VALUES (@p0)", id)
        Dim cls As New ClsFacturaVta
        With cls.Factura
            .tipo_factura = "VENTA"
            .tipo = "B"
            .entidad_id = id
            .sucursal_id = 1
            .pto_vta_id = 12001
            ' For example, if ReturnLastNro gives 57, the number becomes 0002-00000057.
            .nro_factura = "0002-" & CStr(.ReturnLastNro(1, "B", False, 12001)).PadLeft(8, "0"c)
            .lst_FacturaLinea.Add(New modEntities.factura_linea With {.producto_id = 12002, .cantidad = 1, .precio = 2000, .descripcion = "NOVELA POLICIAL"})
            Dim p As New modEntities.pago With {.forma_pago_id = 11410003, .importe = 2000}
            ' 2000 in two instalments is 1000 each, so the 1500 from the file covers the first
            ' instalment and 500 of the second.
            p.PagoCtaCte.cuotas = 2
            p.PagoCtaCte.vencimiento = New Date(2026, 11, 10)
            .lst_Pago.Add(p)
        End With
        ' The sale is posted through the program's own invoice path rather than inserted, so the
        ' settlement must find instalments the sale itself wrote.
        VentasTests.EnTransaccion(cls, Sub() cls.PersistirFacturaVenta(False, False))
        File.WriteAllLines(Path.Combine(Rendicion.Carpeta("rend_venta"), "nbch.txt"), {LineaNbch("32000555", 150000, New Date(2026, 12, 10), "P")})
        ' sure? yes; done; export now? no.
        Procesar("rend_venta", DialogResult.Yes, DialogResult.OK, DialogResult.No)
        ' 1500 pays the first instalment and half the second.
        Assert.Equal("1:1000.00,2:500.00", BD.Escalar("SELECT GROUP_CONCAT(cuota, ':', haber ORDER BY id) FROM libro_diario WHERE entidad_id = @p0 AND cuenta_id = 11410003 AND haber > 0", id))
    End Sub

    <Fact>
    Public Sub UnaReversionDevuelveElCobroYSinCobroQuedaRegistrada()
        ' Two instalments of 800 on 11410028; the insert below credits the first under a
        ' settlement process dated before the reversal's 6 October.
        Dim id = BD.ClienteConCuotas("33000333", 11410028, 2, 800D)
        Dim factura = CInt(BD.Escalar("SELECT id FROM factura WHERE entidad_id = @p0", id))
        ' An earlier bank settlement paid the first instalment.
        Dim proc = BD.Escalar("INSERT INTO proceso (operacion, fechahora) VALUES ('LIQUIDACION BANCARIA', '2026-10-05'); SELECT LAST_INSERT_ID()")
        BD.Escalar("INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, haber, comprobante, cuota, cuotas, vencimiento, sucursal_id) " &
                   "VALUES (@p0, @p1, 11410028, 800, '0009-33000333', 1, 2, '2026-10-10', 1)", proc, id)
        ' A second member with nothing paid, whose reversal must fail and be reported rather than
        ' posted.
        Dim otro = BD.ClienteConCuotas("33000444", 11410028, 1, 800D)
        Dim facturaOtro = CInt(BD.Escalar("SELECT id FROM factura WHERE entidad_id = @p0", otro))
        Dim ruta = Rendicion.Carpeta("rend_reversion")
        ' Each reversal line asks back 80000 cents, which is 800, the amount of one instalment;
        ' the header line comes first.
        File.WriteAllLines(Path.Combine(ruta, "rev_macro.lis"), {"CABECERA", LineaReversionMacro("33000333", factura, New Date(2026, 10, 6), 80000),
                                                                 LineaReversionMacro("33000444", facturaOtro, New Date(2026, 10, 6), 80000)})
        ' sure? yes; done; then the notice of the reversal that could not be made.
        Procesar("rend_reversion", DialogResult.Yes, DialogResult.OK, DialogResult.OK)
        ' The reversal debits instalment 1 back for the full 800 it had been credited; proceso_id
        ' <> 1 sets aside the process 1 lines.
        Assert.Equal(800D, CDec(BD.Escalar("SELECT SUM(debe) FROM libro_diario WHERE entidad_id = @p0 AND proceso_id <> 1 AND cuota = 1", id)))
        ' The newest line on 11210028 carries the other side, 800 on haber.
        Assert.Equal(800D, CDec(BD.Escalar("SELECT haber FROM libro_diario WHERE cuenta_id = 11210028 ORDER BY id DESC LIMIT 1")))
        ' Nothing at all was posted for the member with no earlier payment.
        Assert.Equal(0, CInt(BD.Escalar("SELECT COUNT(*) FROM libro_diario WHERE entidad_id = @p0 AND proceso_id <> 1", otro)))
        ' Single requires exactly one such file on the Desktop.
        Dim log = Directory.GetFiles(Rendicion.Escritorio, "*REVERSIONES_NO_REALIZADAS.txt").Single
        ' The notice names the failed reversal by its invoice id.
        Assert.Contains("(Id. Fac.: " & facturaOtro & ")", File.ReadAllText(log))
        ' The Macro debit file of ConveniosTests must not find these members' instalments.
        BD.Escalar("DELETE FROM libro_diario WHERE entidad_id IN (@p0, @p1)", id, otro)
    End Sub

    <Fact>
    Public Sub LosAyudantesLeenLaMigracionDeTarjetasYSabenSiUnaCuentaYaSeProceso()
        Dim id = BD.ClienteConCuotas("34000555", 11410044, 1, 900D)
        Dim pago = BD.Escalar("SELECT p.id FROM pago p JOIN factura f ON f.id = p.factura_id WHERE f.entidad_id = @p0", id)
        BD.Escalar("UPDATE pago SET forma_pago_id = 10 WHERE id = @p0", pago)
        BD.Escalar("INSERT INTO pago_ctacte (pago_id) VALUES (@p0)", pago)
        ' The folio F34 ties the DNI to the card row below, which is how the assertions get from
        ' the card number back to the member's DNI and agreement account.
        BD.Escalar("INSERT INTO tarjetaclientes (DNI, Folio) VALUES ('34000555', 'F34')")
        BD.Escalar("INSERT INTO tarjetavisa VALUES ('F34', 'A', 1, '4509000011112222', 900, 'Yes', 'APLICADO')")
        Dim cls As New ClsRendiciones
        cls.CargarTablaMigracion()
        ' Single fails if the migration yields no row, or more than one, for the card number.
        Dim fila = cls.lstArchivoRespBco.Single(Function(x) x.NroTarjeta = "4509000011112222")
        Assert.Equal("SI", fila.Confirmado)
        Assert.Equal("11410044", fila.CuentaConvenio)
        Assert.Equal("34000555", fila.vNDoc)
        ' A bank account has been processed for a date when it has ledger lines due that day.
        Assert.True(cls.Arch_procesado(New Date(2026, 10, 10), "11410044"))
        Assert.False(cls.Arch_procesado(New Date(2026, 10, 11), "11410044"))
    End Sub

End Class
