Imports modEntities

''' <summary>FrmDevengamientos from the main window, and the rules of ClsDevengamientos.</summary>
Public Class DevengamientosTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' Opens the screen from the main window, runs Buscar for the process and period and
    ''' Confirmar (answering yes). Returns the grid as "document:instalment:amount" lines and the
    ''' id of the process posted.
    ''' </summary>
    Private Shared Function Devengar(proceso As String, periodo As Date, ByRef filas As List(Of String)) As Integer
        Dim ultimo = CInt(BD.Escalar("SELECT MAX(id) FROM proceso"))
        Using principal As New FrmPrincipal, dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
            principal.Show()
            principal.mnuDevengamientos.PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmDevengamientos).Single
            frm.cbxProceso.SelectedItem = proceso
            frm.dtpPeriodo.Value = periodo
            frm.btnBuscarProceso.PerformClick()
            filas = frm.dgvProceso.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("DocumentoCol").Value & ":" & r.Cells("CuotaCol").Value & ":" & CDec(r.Cells("debeCol").Value).ToString("0.00", Globalization.CultureInfo.InvariantCulture))).ToList
            frm.btnConfirmar.PerformClick()
            Assert.Contains(dlg.Mensajes, Function(m) m.EndsWith("El devengamiento se genero con exito"))
        End Using
        Return CInt(BD.Escalar("SELECT id FROM proceso WHERE id > @p0 AND operacion = @p1", ultimo, proceso))
    End Function

    ''' <summary>The process's lines as "entity:account:instalment:debe:haber", in that order.</summary>
    Private Shared Function Asiento(proceso As Integer) As String
        Return CStr(BD.Escalar("SELECT GROUP_CONCAT(entidad_id, ':', cuenta_id, ':', cuota, ':', debe, ':', haber ORDER BY entidad_id, cuenta_id SEPARATOR ' ') FROM libro_diario WHERE proceso_id = @p0 AND entidad_id BETWEEN 7000 AND 7003", proceso))
    End Function

    ''' <summary>Takes the posted process away again, so no other test reads its lines.</summary>
    Private Shared Sub Borrar(proceso As Integer)
        BD.Escalar("DELETE FROM libro_diario WHERE proceso_id = @p0; DELETE FROM proceso WHERE id = @p0", proceso)
    End Sub

    <Fact>
    Public Sub CuotaSocialListaUnaLineaPorClienteYConfirmarAsientaElCargoYElIngreso()
        Dim filas As List(Of String) = Nothing
        Dim proceso = Devengar("CUOTA SOCIAL", Today, filas)
        Try
            ' One line per client, with the fee of the parameter CUOTA SOCIAL.
            For Each dni In {"70000001", "70000002", "70000003"}
                Assert.Equal(dni & ":1:1500.00", Assert.Single(filas, Function(f) f.StartsWith(dni & ":")))
            Next
            Assert.Equal("7001:7001:1:1500.00:0.00 7002:7001:1:1500.00:0.00 7003:7001:1:1500.00:0.00", Asiento(proceso))
            ' Each client is charged on CUENTA CUOTA SOCIAL, under this month's voucher; the total goes to its income account.
            Assert.Equal(ClsMain.FechaHoy.ToString("yyyyMM"), BD.Escalar("SELECT MAX(comprobante) FROM libro_diario WHERE proceso_id = @p0 AND entidad_id = 7001", proceso))
            Assert.Equal(filas.Count * 1500D, CDec(BD.Escalar("SELECT haber FROM libro_diario WHERE proceso_id = @p0 AND cuenta_id = 7002 AND entidad_id = 1", proceso)))
            Assert.Equal(0D, CDec(BD.Escalar("SELECT SUM(debe - haber) FROM libro_diario WHERE proceso_id = @p0", proceso)))
        Finally
            Borrar(proceso)
        End Try
    End Sub

    <Fact>
    Public Sub PunitoriosCobranInteresEIvaSobreElCapitalVencidoYAgrupanPorComprobante()
        Dim filas As List(Of String) = Nothing
        Dim proceso = Devengar("INTERESES PUNITORIOS", New Date(2026, 12, 1), filas)
        Try
            ' 3% of each instalment's balance due by December 31st, plus 21% VAT on it: 2000 (twice), 1000 - 400 paid, 1500.
            Assert.Equal({"70000001:1:72.60", "70000001:2:72.60", "70000002:1:21.78", "70000003:1:54.45"}, filas)
            ' Devengar nets the lines by client, account and voucher (keeping the highest instalment), and credits
            ' each account's income account: the interest to 7004, the VAT to the tax's 7006.
            Assert.Equal("7001:7003:2:120.00:0.00 7001:7005:2:25.20:0.00 7002:7003:1:18.00:0.00 7002:7005:1:3.78:0.00 7003:7003:1:45.00:0.00 7003:7005:1:9.45:0.00", Asiento(proceso))
            Assert.Equal("183.00 38.43", BD.Escalar("SELECT GROUP_CONCAT(haber ORDER BY cuenta_id SEPARATOR ' ') FROM libro_diario WHERE proceso_id = @p0 AND entidad_id = 1", proceso))
        Finally
            Borrar(proceso)
        End Try
    End Sub

    <Fact>
    Public Sub UnParametroFaltanteOInvalidoDetieneElDevengamiento()
        Dim cls As New ClsDevengamientos
        Dim falla = Sub(parametro As String, valor As String, devengar As Action, mensaje As String)
                        Dim anterior = BD.Escalar("SELECT valor FROM parametro WHERE nombre = @p0 AND sucursal_id = 0", parametro)
                        BD.Escalar("UPDATE parametro SET valor = @p1 WHERE nombre = @p0", parametro, valor)
                        Try
                            Assert.Equal(mensaje, Assert.Throws(Of Exception)(devengar).Message)
                        Finally
                            BD.Escalar("UPDATE parametro SET valor = @p1 WHERE nombre = @p0", parametro, anterior)
                        End Try
                    End Sub
        Dim cuota As Action = AddressOf cls.DevengarCuotaSocial
        Dim punitorios As Action = Sub() cls.DevengarPunitorios(New Date(2026, 12, 1))
        falla("CUOTA SOCIAL", "mil", cuota, "El parametro CUOTA SOCIAL no es valido")
        falla("CUENTA CUOTA SOCIAL", "", cuota, "No se encontro el parametro CUENTA CUOTA SOCIAL")
        falla("INTERES PUNITORIO", "", punitorios, "El parametro INTERES PUNITORIO no es valido")
        falla("CUENTA INTERES PUNITORIO", "", punitorios, "No se encontro el parametro CUENTA INTERES PUNITORIO")
        falla("CUENTAS CAPITAL CALCULO PUNITORIO", "", punitorios, "No se encontro el parametro CUENTAS CAPITAL CALCULO PUNITORIO")
        ' Without the IVA DEBITO tax there is no VAT to charge.
        BD.Escalar("UPDATE impuesto SET tipo = 'CREDITO' WHERE id = 7001")
        ClsEnumerados.Instancia = Nothing
        Try
            Assert.Equal("El Impuesto IVA DEBITO no se encontro", Assert.Throws(Of Exception)(punitorios).Message)
        Finally
            BD.Escalar("UPDATE impuesto SET tipo = 'DEBITO' WHERE id = 7001")
            ClsEnumerados.Instancia = Nothing
        End Try
        Assert.Empty(cls.lstLibroDiario)
    End Sub

End Class
