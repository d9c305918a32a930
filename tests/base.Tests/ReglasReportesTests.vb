Imports modEntities
Imports modReportes

''' <summary>The rules the reports rest on: the period, the reconciled filter, the carried balance, the accounts chosen, and each report's own checks.</summary>
Public Class ReglasReportesTests

    ''' <summary>
    ''' Each use hands Dialogos an Action(Of Form) that picks these four accounts; the second test
    ''' supplies it three times, once for each Balance run that asks for accounts.
    ''' </summary>
    Private Shared ReadOnly MisCuentas As Action(Of Form) = ReportesTests.Cuentas("10101", "10102", "10103", "10104")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs first every time.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' Joins the listed columns of each row with pipes. The row with an empty Cuenta holds the
    ''' totals, and Saldo is SaldoAnterior + Debe - Haber, for example 200 + 500 - 0 = 700.
    ''' </summary>
    Private Shared Function Saldos(frm As FrmReportes) As List(Of String)
        Return ReportesTests.Filas(frm, "Cuenta", "SaldoAnterior", "Debe", "Haber", "Saldo")
    End Function

    <Fact>
    Public Sub DesdeDespuesDeHastaSinPuntosDeVentaONombreDesconocidoAvisanSinReporte()
        ' OK dismisses the warning about the reversed dates; the 10101 account choice serves the
        ' retried single-day run.
        Using dlg As New Dialogos(DialogResult.OK, ReportesTests.Cuentas("10101"))
            ' Desde, 1 March, falls after Hasta, 1 February, so the report must not load.
            Using frm = ReportesTests.Abrir("BalanceSumasYSaldos", #3/1/2025#, #2/1/2025#)
                frm.btnAceptar.PerformClick()
                Assert.Null(frm.ReportViewer1.Report)
                ' A single day is a period.
                ReportesTests.Fecha(frm, 1, #2/3/2025#)
                ReportesTests.Fecha(frm, 2, #2/3/2025#)
                frm.btnAceptar.PerformClick()
                ' With a single account, the totals row repeats its figures.
                Assert.Equal({"10101|200|500|0|700", "|200|500|0|700"}, Saldos(frm))
            End Using
            Using iva = ReportesTests.Abrir("LibroIvaVentaPtoVta", #1/1/2025#, #2/28/2025#)
                ' Unticking every point of sale triggers the second warning, whose condition
                ' covers both bad dates and no points of sale.
                For i = 0 To iva.clbPuntosVenta.Items.Count - 1
                    iva.clbPuntosVenta.SetItemChecked(i, False)
                Next
                iva.btnAceptar.PerformClick()
                Assert.Null(iva.ReportViewer1.Report)
            End Using
            ' Constructing the form with an unknown name is enough to raise the third notice; no
            ' click is needed.
            Using New FrmReportes("ReporteQueNoExiste")
            End Using
            ' Prompts starting with "Seleccione" are dropped, so only the three notices are
            ' compared, in order.
            Assert.Equal({"Aviso: La fecha 'Desde' debe ser anterior a la fecha 'Hasta'",
                          "Aviso: La fecha 'Desde' debe ser anterior a la fecha 'Hasta' o NO tiene Puntos de Venta seleccionados para filtrar.",
                          ": No se encontró el reporte especificado"}, dlg.Mensajes.Where(Function(m) Not m.StartsWith("Seleccione")))
        End Using
    End Sub

    <Fact>
    Public Sub ConciliadosSaldoDeArrastreYCuentasElegidas()
        ' The answers go one per account prompt: the four accounts for three runs, Cancel for the
        ' fourth run, then 10101 for the Libro Mayor.
        Using dlg As New Dialogos(MisCuentas, MisCuentas, MisCuentas, DialogResult.Cancel, ReportesTests.Cuentas("10101"))
            Using frm = ReportesTests.Abrir("BalanceSumasYSaldos", #2/1/2025#, #2/28/2025#)
                ' Only the reconciled lines (the cash sales): the bank has none.
                frm.cbxConciliados.SelectedItem = "SI"
                frm.btnAceptar.PerformClick()
                ' 10101 goes from 1000 to 1500 with 500 on Debe, and 10103 mirrors it from -1000
                ' to -1500, so the totals row nets to 0.
                Assert.Equal({"10101|1000|500|0|1500", "10103|-1000|0|500|-1500", "|0|500|500|0"}, Saldos(frm))
                frm.cbxConciliados.SelectedItem = "NO"
                frm.btnAceptar.PerformClick()
                Assert.Equal({"10101|-800|0|0|-800", "10102|800|300|50|1050", "10103|0|0|300|-300", "10104|0|50|0|50", "|0|350|350|0"}, Saldos(frm))
                ' Without the carried balance, only February's lines.
                frm.cbxConciliados.SelectedItem = "AMBAS"
                frm.chk.Checked = False
                frm.btnAceptar.PerformClick()
                ' With both kinds, Debe and Haber are the sums of the SI and NO runs: for example,
                ' 10103 Haber is 500 + 300 = 800, and total Debe is 500 + 350 = 850.
                Assert.Equal({"10101|0|500|0|500", "10102|0|300|50|250", "10103|0|0|800|-800", "10104|0|50|0|50", "|0|850|850|0"}, Saldos(frm))
                ' Cancelling the accounts lists every account with lines.
                frm.chk.Checked = True
                frm.btnAceptar.PerformClick()
                ' Subset takes the report's accounts as the superset, so all seven must appear,
                ' and other accounts may appear too.
                Assert.Subset(ReportesTests.Filas(frm, "Cuenta").ToHashSet, New HashSet(Of String) From {"10101", "10102", "10103", "10104", "10105", "10106", "10110"})
            End Using
            Using mayor = ReportesTests.Abrir("LibroMayor", #2/1/2025#, #2/28/2025#)
                mayor.cbxConciliados.SelectedItem = "SI"
                mayor.btnAceptar.PerformClick()
                ' The ledger for 10101 agrees with the balance: 1000 carried, plus the 500 cash
                ' sale, gives 1500.
                Assert.Equal({"SALDO ANTERIOR|1000", "VENTA CONTADO - REPORTE, CLIENTE UNO|1500"}, ReportesTests.Filas(mayor, "Detalle", "Saldo"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FiltrosQueFaltanONoValidanNoCarganElReporte()
        ' The number of days between 10 February 2025 and today, the threshold at which the
        ' overdue instalment still counts.
        Dim atraso = (ClsMain.FechaHoy - #2/10/2025#).Days
        Using dlg As New Dialogos()
            Using stock = ReportesTests.Abrir("StockMinimo")
                ' With no category ticked, nothing is loaded.
                stock.btnAceptar.PerformClick()
                Assert.Null(stock.ReportViewer1.Report)
            End Using
            Using mov = ReportesTests.Abrir("MovimientosProductos", #1/1/2025#, #1/31/2025#), dep = ReportesTests.Abrir("MovimientosProductosDepositoAgr", #1/1/2025#, #1/31/2025#)
                mov.btnAceptar.PerformClick()
                dep.btnAceptar.PerformClick()
                Assert.Null(mov.ReportViewer1.Report)
                Assert.Null(dep.ReportViewer1.Report)
            End Using
            Using moro = ReportesTests.Abrir("ClientesMorososDistribuidoraBelvitix")
                ' A non-numeric minimum loads nothing and, as the final message list shows, adds
                ' no notice.
                moro.txtDeudaMinima.Text = "mucho"
                moro.btnAceptar.PerformClick()
                Assert.Null(moro.ReportViewer1.Report)
                ' Only the instalments overdue that many days count: one day more, and none is left.
                moro.txtDeudaMinima.Text = "400"
                ' For example, if today is 100 days after 10 February, asking for 101 days finds
                ' nobody, while 100 finds the client.
                moro.nudDiasAtraso.Value = atraso + 1
                moro.btnAceptar.PerformClick()
                Assert.Null(moro.ReportViewer1.Report)
                moro.nudDiasAtraso.Value = atraso
                moro.btnAceptar.PerformClick()
                Assert.Contains("REPORTE, MOROSO TRES", ReportesTests.Filas(moro, "Cliente"))
            End Using
            ' The comparison is exact: the empty stock run and the non-numeric minimum add no
            ' message, and the too-late threshold adds the single no-debt notice.
            Assert.Equal({"Atención: Debe elegir un producto para poder listar los movimientos", "Atención: Debe elegir un producto o un depósito para poder listar los movimientos",
                          "Aviso: No hay clientes con deuda con los filtros elegidos."}, dlg.Mensajes)
        End Using
    End Sub

End Class
