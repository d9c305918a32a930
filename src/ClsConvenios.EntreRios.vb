' Builds three fixed-width direct-debit text files from the entries in lstLibroDiario, one method
' per layout. Each method asks for a path with a save dialog, then walks lstLibroDiario once
' behind a progress form. Each entry either becomes one detail line or is added to
' lstLibroDiarioErrores when it lacks the data that layout needs. Header and footer lines are
' built after the loop, because the Macro header and the Naranja footer carry totals taken from
' it. Every method writes the file as ASCII, returns the error-list count through cantErr and
' shows the line count and amount total.
Imports modEntidad.ClsEntidad
Imports modEntities
Imports modEntities.ClsMain
Imports modFunciones
Partial Public Class ClsConvenios
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Writes one detail line per entry that has at least one entity account, and puts a header
    ''' line built from the session company data above them. cantErr is assigned only once the file
    ''' is written, so it is not touched when the dialog is cancelled or an exception is caught.
    ''' </summary>
    Sub ArchivoBcoEntreRios(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        Dim frm As New Form
        Dim pbr As New ProgressBar
        Dim lbl As New Label
        Try
            Dim SaveFileDialog1 As New SaveFileDialog()
            Dim importeTotal As Decimal = 0.0
            SaveFileDialog1.CheckPathExists = True
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.ValidateNames = True
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            SaveFileDialog1.Title = "Archivo Bco Entre Rios DD"
            SaveFileDialog1.Filter = "Archivos soportados|*.txt;*.txt;"
            ' ToShortDateString follows the current culture, so the suggested name only loses its
            ' separators where that culture uses "/".
            SaveFileDialog1.FileName = "BcoEntreRios" & fechaVencimiento.ToShortDateString().Replace("/", "")
            ' Cancelling the dialog skips everything: no progress form, no file and no change to
            ' cantErr.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                frm = FuncUtiles.FormularioProgreso(pbr, lbl)

                ' The bar counts every entry, written or rejected, so it reaches Maximum exactly
                ' when the loop ends.
                pbr.Maximum = lstLibroDiario.Count
                frm.Show()
                Dim Text As String = ""
                For Each i In lstLibroDiario
                    Dim CV As New ArchivoBcoEntreRios

                    ' An entity with no accounts cannot supply a CBU, so the entry goes to the
                    ' error list and gets no line.
                    If i.Entidad.lstEntidadCuenta.Count > 0 Then
                        Dim ec As entidad_cuenta
                        ' Only the first account is used, even when the entity has several.
                        ec = i.Entidad.lstEntidadCuenta.First
                        'det
                        CV.DetCBU = FuncUtiles.CerosAIzq(ec.cbu, 22, "0", True)
                        ' Amounts go out as whole cents. For example 12.347 becomes 1234.7 and
                        ' rounds to 1235. A midpoint such as 1234.5 rounds to the even 1234 under
                        ' Math.Round's default.
                        CV.DetImporte = FuncUtiles.CerosAIzq(Math.Round((i.v_Importe * 100), 0).ToString(), 14, "0", True)
                        CV.DetRefUnivoca = FuncUtiles.CerosAIzq(i.Proceso.Factura.id, 15, " ", False)
                        CV.DetIdentCliente = FuncUtiles.CerosAIzq(i.entidad_id, 22, " ", False)
                        CV.DetLibres = FuncUtiles.CerosAIzq(0, 18, "0", True)
                        ' Concatenation order is the record layout: identifier, transaction class,
                        ' CBU, amount, reference, client id and free filler, in that order.
                        Text += CV.DetIdentificadorRegistro + CV.DetCodClaseTransaccion + CV.DetCBU + CV.DetImporte
                        Text += CV.DetRefUnivoca + CV.DetIdentCliente + CV.DetLibres
                        Text += Environment.NewLine
                        ' The total sums amounts rounded to two decimals and is only used in the
                        ' closing message for this layout.
                        importeTotal += Math.Round(i.v_Importe, 2)
                    Else
                        lstLibroDiarioErrores.Add(i)
                    End If
                    CV = Nothing
                    pbr.Value += 1
                    lbl.Text = "Generando Archivo: " & Math.Round(((100 * pbr.Value) / pbr.Maximum), 0) & "%"
                    ' DoEvents lets the progress form repaint while this loop runs on the UI
                    ' thread.
                    Application.DoEvents()
                Next
                frm.Close()
                Dim cab As New ArchivoBcoEntreRios
                Dim Texto As String = ""
                With cab
                    .CabNombreEmpresa = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Empresa.marca, 16, " ", False)
                    .CabInfoDiscrecional = FuncUtiles.CerosAIzq(" ", 20, " ", True)
                    ' The 11-wide, dash-free CUIT is kept only to take the check digit from. The
                    ' header field itself uses width 10.
                    Dim cuitEmpresa As String = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Empresa.cuit.Replace("-", ""), 11, 0, True)
                    .CabCuitEmpresa = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Empresa.cuit.Replace("-", ""), 10, 0, True)
                    .CabDescripcionTransaccion = FuncUtiles.CerosAIzq("VENTA", 10, " ", False)
                    ' Two-digit year, month and day. The same string feeds both the due-date field
                    ' and the lot number.
                    Dim fechaV As String = fechaVencimiento.ToString("yyMMdd")
                    .CabFechaVencimientoPago = fechaV
                    ' The compensation date is always the due date plus 10 calendar days.
                    Dim fc As Date = fechaVencimiento.AddDays(10)
                    .CabFechaCompensacion = fc.ToString("yyMMdd")

                    Dim dgtoVerif As String = " "
                    If Not String.IsNullOrWhiteSpace(cuitEmpresa) Then
                        ' The check digit is the last character of the 11-wide CUIT. An empty or
                        ' blank CUIT leaves it as a single space.
                        dgtoVerif = cuitEmpresa.Last
                    End If


                    .CabDigitoVerifCuil = dgtoVerif
                    .CabIdEntidadOriginante = "00000000"
                    ' The lot number comes from the due-date string, not from the nroLote
                    ' argument.
                    .CabNroLote = FuncUtiles.CerosAIzq(fechaV, 7, "0", True)
                    Texto = cab.CabIdRegistro + cab.CabCodClaseTransaccion
                    Texto += cab.CabNombreEmpresa + cab.CabInfoDiscrecional
                    Texto += cab.CabCuitEmpresa + cab.CabPPD
                    Texto += cab.CabDescripcionTransaccion + cab.CabFechaVencimientoPago
                    Texto += cab.CabFechaCompensacion + cab.CabReservado + cab.CabDigitoVerifCuil + cab.CabIdEntidadOriginante + cab.CabNroLote
                End With
                ' The header comes first. Every detail line already ends in a newline, so the file
                ' ends with one.
                Dim contenido As String = Texto + Environment.NewLine + Text
                ' Append is False, so an existing file picked in the dialog is replaced by this
                ' content. ASCII encoding turns any non-ASCII character,
                ' such as an accented letter in the company name, into "?".
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, contenido, False, System.Text.Encoding.ASCII)
                ' The count is taken from the whole error list, which this method only adds to and
                ' never empties.
                cantErr = lstLibroDiarioErrores.Count
                ' The line count is the total entries minus the error-list count. The amount uses
                ' the current culture's currency format.
                MessageBox.Show("Son " & (lstLibroDiario.Count - lstLibroDiarioErrores.Count) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' frm is still the unshown placeholder form if the failure happens before the progress
            ' form is created. Any exception aborts the whole file.
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only invoices paid through a current-account payment with a non-empty voucher get a line,
    ''' and that voucher is used as the card number. The file has a "C" header, "D" details and a
    ''' "P" footer holding the line count and the cents total.
    ''' </summary>
    Sub ArchivoNaranja(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        Dim frm As New Form
        ' The merchant number is fixed here and goes into both the suggested file name and the
        ' header.
        Dim nroComercio As String = "114018199"
        Dim pbr As New ProgressBar
        Dim lbl As New Label
        Try
            Dim SaveFileDialog1 As New SaveFileDialog()
            Dim importeTotal As Decimal = 0.0
            Dim cantidadRegistros As Integer = 0
            SaveFileDialog1.CheckPathExists = True
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.ValidateNames = True
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            SaveFileDialog1.Title = "Archivo Naranja"
            SaveFileDialog1.Filter = "Archivos soportados|*.txt;*.txt;"
            SaveFileDialog1.FileName = "DAF" & "-" & nroComercio
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                frm = FuncUtiles.FormularioProgreso(pbr, lbl)

                pbr.Maximum = lstLibroDiario.Count
                frm.Show()
                Dim Text As String = ""
                For Each i In lstLibroDiario
                    Dim CV As New ArchivoNaranja
                    'det
                    If i.Proceso.Factura.lst_Pago.Exists(Function(x) Not x.PagoCtaCte Is Nothing AndAlso x.PagoCtaCte.comprobante.Length <> 0) Then
                        CV.DetTipoRegistro = "D"
                        ' If several payments qualify, the comprobante of the first one in
                        ' lst_Pago wins.
                        Dim nroTarjeta As String = i.Proceso.Factura.lst_Pago.Where(Function(p) p.PagoCtaCte IsNot Nothing AndAlso p.PagoCtaCte.comprobante.Length <> 0).Select(Function(p) p.PagoCtaCte.comprobante).FirstOrDefault.ToString
                        CV.DetNroTarjeta = FuncUtiles.CerosAIzq(nroTarjeta, 16, "0", True)
                        CV.DetImporte = FuncUtiles.CerosAIzq(Math.Round((i.v_Importe * 100), 0).ToString(), 12, "0", True)
                        ' The date is built as four-digit year followed by two-digit month and
                        ' day, giving an eight-character yyyyMMdd string.
                        CV.DetFecahAlta = i.Proceso.Factura.fecha.Year.ToString & FuncUtiles.CerosAIzq(i.Proceso.Factura.fecha.Month.ToString, 2, "0", True) & FuncUtiles.CerosAIzq(i.Proceso.Factura.fecha.Day.ToString, 2, "0", True)
                        ' PadRight(30) left-aligns the invoice id in 30 characters and leaves a
                        ' longer id untouched.
                        CV.DetNroDebitoFACTURAID = i.Proceso.Factura.id.ToString.PadRight(30)
                        CV.DetFechaVencimiento = i.vencimiento.Year.ToString & FuncUtiles.CerosAIzq(i.vencimiento.Month.ToString, 2, "0", True) & FuncUtiles.CerosAIzq(i.vencimiento.Day.ToString, 2, "0", True)
                        CV.DetNroCuota = FuncUtiles.CerosAIzq(i.cuota, 2, "0", True)
                        ' Keeps the last 8 characters of the invoice number. A shorter number
                        ' makes Substring throw, which ends in the Catch with no file written.
                        CV.DetNroFactura = i.Proceso.Factura.nro_factura.Substring(i.Proceso.Factura.nro_factura.Length - 8)
                        CV.DetAnoCuota = i.vencimiento.Year
                        CV.DetDatosAdicionalesFACTURAID = FuncUtiles.CerosAIzq(i.Proceso.Factura.id, 23, " ", True)
                        CV.DetSinUso = FuncUtiles.CerosAIzq("", 3, " ", True)
                        Text += CV.DetTipoRegistro + CV.DetNroTarjeta + CV.DetImporte + CV.DetFecahAlta + CV.DetNroDebitoFACTURAID
                        Text += CV.DetFechaVencimiento + CV.DetNroCuota + CV.DetNroFactura + CV.DetAnoCuota + CV.DetDatosAdicionalesFACTURAID + CV.DetSinUso
                        Text += Environment.NewLine
                        ' Counts only written detail lines, so the footer count matches the lines
                        ' in the file and excludes rejected entries.
                        cantidadRegistros += 1
                        importeTotal += Math.Round(i.v_Importe, 2)
                    Else
                        lstLibroDiarioErrores.Add(i)
                    End If
                    CV = Nothing
                    pbr.Value += 1
                    lbl.Text = "Generando Archivo: " & Math.Round(((100 * pbr.Value) / pbr.Maximum), 0) & "%"
                    Application.DoEvents()
                Next
                frm.Close()
                Dim cab As New ArchivoNaranja
                Dim Texto As String = ""
                With cab
                    .CabTipoRegistro = "C"
                    .CabNroComercio = nroComercio
                    .CabSinUso = FuncUtiles.CerosAIzq("", 97, " ", True)
                    ' The presentation date comes from FechaHoy, not from the due date passed in.
                    .CabFechaPresentacion = FechaHoy.Year.ToString & FuncUtiles.CerosAIzq(FechaHoy.Month.ToString, 2, "0", True) & FuncUtiles.CerosAIzq(FechaHoy.Day.ToString, 2, "0", True)
                    Texto = .CabTipoRegistro + .CabNroComercio + .CabSinUso + .CabFechaPresentacion
                End With
                Dim pie As New ArchivoNaranja
                Dim Text2 As String = ""
                With pie
                    .PieTipoRegistro = "P"
                    ' The footer line is "P", then the 6-wide line count, 88 blanks, the 12-wide
                    ' cents total and 8 trailing blanks.
                    .PieCantidadRegistros = FuncUtiles.CerosAIzq(cantidadRegistros, 6, "0", True)
                    .PieSinUso1 = FuncUtiles.CerosAIzq("", 88, " ", True)
                    ' The total is already a sum of two-decimal amounts, so times 100 it is whole:
                    ' 1500.25 gives 150025.
                    .PieMontoTotal = FuncUtiles.CerosAIzq(Math.Round((importeTotal * 100), 0).ToString(), 12, "0", True)
                    .PieSinUso2 = FuncUtiles.CerosAIzq("", 8, " ", True)
                    Text2 = .PieTipoRegistro + .PieCantidadRegistros + .PieSinUso1 + .PieMontoTotal + .PieSinUso2
                End With
                ' The footer is appended straight after the last detail newline and has no line
                ' break of its own.
                Dim contenido As String = Texto + Environment.NewLine + Text + Text2
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, contenido, False, System.Text.Encoding.ASCII)
                cantErr = lstLibroDiarioErrores.Count

                MessageBox.Show("Son " & (lstLibroDiario.Count - lstLibroDiarioErrores.Count) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one detail line per entry with at least one entity account. The header goes first and
    ''' carries the total of all written amounts in cents.
    ''' </summary>
    Sub GenerarArchivoMacro(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        Dim frm As New Form
        Dim pbr As New ProgressBar
        Dim lbl As New Label
        Try
            Dim SaveFileDialog1 As New SaveFileDialog()
            Dim importeTotal As Decimal = 0.0
            SaveFileDialog1.CheckPathExists = True
            SaveFileDialog1.AddExtension = True
            SaveFileDialog1.ValidateNames = True
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            SaveFileDialog1.Title = "Archivo Macro"
            SaveFileDialog1.Filter = "Archivos soportados|*.txt;*.txt;"
            SaveFileDialog1.FileName = "Macro" & fechaVencimiento.ToShortDateString().Replace("/", "")
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                frm = FuncUtiles.FormularioProgreso(pbr, lbl)

                pbr.Maximum = lstLibroDiario.Count
                frm.Show()
                Dim Text As String = ""
                For Each i In lstLibroDiario
                    Dim CV As New ArchivoMacro

                    If i.Entidad.lstEntidadCuenta.Count > 0 Then
                        Dim ec As New entidad_cuenta
                        ' With one account that account is used. With several, the first whose
                        ' v_cbuBanco is "285" is preferred, otherwise the first in the list.
                        If i.Entidad.lstEntidadCuenta.Count = 1 Then
                            ec = i.Entidad.lstEntidadCuenta.First
                        Else
                            If i.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "285") IsNot Nothing Then
                                ec = i.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "285")
                            Else
                                ec = i.Entidad.lstEntidadCuenta.First
                            End If
                        End If
                        'det
                        CV.DetFiller1 = "0"
                        ' The agreement number "2833" and currency code "080" are fixed constants
                        ' and appear in both detail and header.
                        CV.DetNroConvenio = FuncUtiles.CerosAIzq("2833", 5, "0", True)
                        CV.DetNroServicio = FuncUtiles.CerosAIzq("", 10, " ", True)
                        CV.DetNroEmpresaSuledo = FuncUtiles.CerosAIzq("", 5, "0", True)
                        CV.DetCodigoBancoAdherente = FuncUtiles.CerosAIzq(ec.v_cbuBanco, 3, "0", True)
                        CV.DetCodigoSucursalCuenta = FuncUtiles.CerosAIzq(ec.v_cbuSucursal, 4, "0", True)
                        CV.DetTipoCuenta = ec.v_cbuTipoCuenta
                        CV.DetCuentaBancariaAdherente = FuncUtiles.CerosAIzq(ec.v_cbuNroCuentaMacro, 15, "0", True)
                        ' Dashes and dots are removed from the CUIT or DNI before the width of 22
                        ' is applied.
                        CV.DetIdentificacionActualAdherente_DNICUIT = FuncUtiles.CerosAIzq(i.Entidad.cuitOdni.Replace("-", "").Replace(".", ""), 22, " ", True)
                        CV.DetIdentificacionDebito_FACTURAID = FuncUtiles.CerosAIzq(i.Proceso.Factura.id, 15, " ", True)
                        CV.DetUsoMovimiento = FuncUtiles.CerosAIzq("", 2, " ", True)
                        CV.DetCodigoMotivoRechazo = FuncUtiles.CerosAIzq("", 4, " ", True)
                        ' Every line uses the fechaVencimiento argument, not the entry's own due
                        ' date as the Naranja layout does.
                        CV.DetFechaVencimiento = fechaVencimiento.Year.ToString & FuncUtiles.CerosAIzq(fechaVencimiento.Month.ToString, 2, "0", True) & FuncUtiles.CerosAIzq(fechaVencimiento.Day.ToString, 2, "0", True)
                        CV.DetMonedaDebito = "080"
                        ' Cents with width 13, rounded the same way as the other layouts.
                        CV.DetImporteDebitar = FuncUtiles.CerosAIzq(Math.Round((i.v_Importe * 100), 0).ToString(), 13, "0", True)
                        CV.DetFechaReintento = FuncUtiles.CerosAIzq("", 8, "0", True)
                        CV.DetImporteDebitado = FuncUtiles.CerosAIzq("", 13, "0", True)
                        CV.DetNuevaSucBancaria = FuncUtiles.CerosAIzq("", 4, "0", True)
                        CV.DetTipoCuentaCobis = "0"
                        CV.DetNuevaCuentaBancariaCobis = FuncUtiles.CerosAIzq("", 15, "0", True)
                        CV.DetNuevaIdentificacionAdherenteCobis = FuncUtiles.CerosAIzq("", 22, " ", True)
                        CV.DetDatosRetorno = FuncUtiles.CerosAIzq(i.Proceso.Factura.id, 40, " ", True)
                        CV.DetSinUso = FuncUtiles.CerosAIzq("", 5, " ", True)
                        CV.DetFiller2 = FuncUtiles.CerosAIzq("", 1, "0", True)
                        Text += CV.DetFiller1 + CV.DetNroConvenio + CV.DetNroServicio + CV.DetNroEmpresaSuledo + CV.DetCodigoBancoAdherente
                        Text += CV.DetCodigoSucursalCuenta + CV.DetTipoCuenta + CV.DetCuentaBancariaAdherente + CV.DetIdentificacionActualAdherente_DNICUIT
                        Text += CV.DetIdentificacionDebito_FACTURAID + CV.DetUsoMovimiento + CV.DetCodigoMotivoRechazo + CV.DetFechaVencimiento + CV.DetMonedaDebito
                        Text += CV.DetImporteDebitar + CV.DetFechaReintento + CV.DetImporteDebitado + CV.DetNuevaSucBancaria + CV.DetTipoCuentaCobis
                        Text += CV.DetNuevaCuentaBancariaCobis + CV.DetNuevaIdentificacionAdherenteCobis + CV.DetDatosRetorno + CV.DetSinUso + CV.DetFiller2
                        Text += Environment.NewLine
                        importeTotal += Math.Round(i.v_Importe, 2)
                    Else
                        lstLibroDiarioErrores.Add(i)
                    End If
                    CV = Nothing
                    pbr.Value += 1
                    lbl.Text = "Generando Archivo: " & Math.Round(((100 * pbr.Value) / pbr.Maximum), 0) & "%"
                    Application.DoEvents()
                Next
                frm.Close()
                ' The header starts with "1" where detail lines start with "0". It is built after
                ' the loop because it needs the final importeTotal.
                Dim cab As New ArchivoMacro
                cab.CabFiller1 = "1"
                cab.CabNroConvenio = FuncUtiles.CerosAIzq("2833", 5, "0", True)
                cab.CabNroServicio = FuncUtiles.CerosAIzq("", 10, " ", True)
                cab.CabNroEmpresaSueldo = FuncUtiles.CerosAIzq("", 5, "0", True)
                cab.CabFechaGeneracion = FechaHoy.Year.ToString & FuncUtiles.CerosAIzq(FechaHoy.Month.ToString, 2, "0", True) & FuncUtiles.CerosAIzq(FechaHoy.Day.ToString, 2, "0", True)
                ' The header total is the sum of two-decimal amounts times 100, in an 18-wide
                ' field.
                cab.CabImporteTotalMov = FuncUtiles.CerosAIzq(Math.Round((importeTotal * 100), 0).ToString(), 18, "0", True)
                cab.CabMonedaEmpresa = "080"
                cab.CabTipoMovimientoArchivo = "01"
                cab.CabInformacionMonetaria = FuncUtiles.CerosAIzq("", 98, "0", True)
                cab.CabSinUso = FuncUtiles.CerosAIzq("", 69, " ", True)
                cab.CabFiller2 = "0"
                Dim Texto As String = cab.CabFiller1 + cab.CabNroConvenio + cab.CabNroServicio + cab.CabNroEmpresaSueldo + cab.CabFechaGeneracion + cab.CabImporteTotalMov + cab.CabMonedaEmpresa + cab.CabTipoMovimientoArchivo + cab.CabInformacionMonetaria + cab.CabSinUso + cab.CabFiller2
                cab = Nothing
                ' The header goes first, followed by all detail lines, each ending in a newline.
                Dim contenido As String = Texto + Environment.NewLine + Text
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, contenido, False, System.Text.Encoding.ASCII)
                ' The error list is shared with the other two methods and never cleared here, so
                ' its count covers everything added to it so far.
                cantErr = lstLibroDiarioErrores.Count

                MessageBox.Show("Son " & (lstLibroDiario.Count - lstLibroDiarioErrores.Count) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
