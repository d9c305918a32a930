Imports modEntities

''' <summary>
''' FrmPagosCtaDigital from the main window, and the registration of the payments read from the
''' Cuenta Digital page through ClsCuentaDigital (Mono's WebBrowser loads no page here).
''' </summary>
Public Class CuentaDigitalTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' What the form does with a "fecha;bruto;comision;cupon;...;checksum" line of the page: finds
    ''' the coupon in the account, marks whether it was registered and takes the page's data.
    ''' </summary>
    Private Shared Function Leer(cls As ClsCuentaDigital, linea As String, Optional cuenta As String = "7001001") As pago_digital
        Dim datos = linea.Split(";"c)
        cls.PagoDigital = Nothing
        cls.PagoDigital.fillPagoDigitalByNroCupon(datos(3), cuenta, ClsVariablesSesion.Instancia.getConn)
        If cls.PagoDigital.nro_cupon = Nothing Then Return Nothing
        With cls.PagoDigital
            .vRegistrado = .cheksum <> ""
            .cheksum = datos(5)
            .fecha_pago = Date.ParseExact(datos(0), "yyyyMMdd", Nothing)
            .importe_bruto = CDec(datos(1).Replace(".", ","))
            .importe_comision = CDec(datos(2).Replace(".", ","))
        End With
        cls.lstPagosDigitales.Add(cls.PagoDigital)
        Return cls.PagoDigital
    End Function

    Private Shared Function Registrar(cls As ClsCuentaDigital) As Integer
        cls.IniciarTrn()
        cls.PresistirPagoDigital()
        cls.gettrn.Commit()
        Return CInt(BD.Escalar("SELECT MAX(id) FROM proceso WHERE operacion = 'PAGO DIGITAL'"))
    End Function

    ''' <summary>The process's lines as "account:entity:debe:haber:voucher", in order.</summary>
    Private Shared Function Asiento(proceso As Integer) As String
        Return CStr(BD.Escalar("SELECT GROUP_CONCAT(cuenta_id, ':', entidad_id, ':', debe, ':', haber, ':', comprobante ORDER BY id SEPARATOR ' ') FROM libro_diario WHERE proceso_id = @p0", proceso))
    End Function

    <Fact>
    Public Sub PagosCtaDigitalAbreConLasCuentasYRegistrarAsientaElPago()
        Using principal As New FrmPrincipal
            principal.Show()
            principal.mnuPagosCtaDigital.PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmPagosCtaDigital).Single
            Application.DoEvents()
            Assert.Equal("CUENTA DIGITAL COBRANZAS (7001001)", frm.cbxCuentasDigitales.Text)
            Assert.Equal("http://127.0.0.1/cuentadigital/pagos.php?cuenta=7001001&fecha=", frm.cbxCuentasDigitales.SelectedValue)
        End Using
        Dim cls As New ClsCuentaDigital
        Leer(cls, "20261214;1000.00;30.00;70010001;x;9a8b7c6d")
        Dim proceso = Registrar(cls)
        Assert.Equal("9a8b7c6d 2026-12-14 1000.00 30.00", BD.Escalar("SELECT CONCAT_WS(' ', cheksum, fecha_pago, importe_bruto, importe_comision) FROM pago_digital WHERE id = 7001"))
        ' The gross leaves the payment method's account for the client; the commission and the net go to the service's accounts.
        Assert.Equal("7008:7001:0.00:1000.00:70010001 7010:7000:30.00:0.00:70010001 7009:7000:970.00:0.00:70010001", Asiento(proceso))
    End Sub

    <Fact>
    Public Sub RegistrarTodosAsientaCadaPagoYSoloActualizaLosNoRegistrados()
        Dim cls As New ClsCuentaDigital
        ' A coupon of another account is not found.
        Assert.Null(Leer(cls, "20261214;500.00;15.00;70010002;x;aa", "9999999"))
        Assert.False(Leer(cls, "20261214;500.00;15.00;70010002;x;aa11").vRegistrado)
        Assert.True(Leer(cls, "20261214;800.00;24.00;70010003;x;bb22").vRegistrado)
        Dim proceso = Registrar(cls)
        Assert.Equal("aa11 500.00", BD.Escalar("SELECT CONCAT_WS(' ', cheksum, importe_bruto) FROM pago_digital WHERE id = 7002"))
        ' The coupon registered before keeps its data, but its entry is posted again.
        Assert.Equal("5f2b9c01", BD.Escalar("SELECT cheksum FROM pago_digital WHERE id = 7003"))
        Assert.Equal("7008:7002:0.00:500.00:70010002 7010:7000:15.00:0.00:70010002 7009:7000:485.00:0.00:70010002 " &
                     "7008:7003:0.00:800.00:70010003 7010:7000:24.00:0.00:70010003 7009:7000:776.00:0.00:70010003", Asiento(proceso))
    End Sub

End Class
