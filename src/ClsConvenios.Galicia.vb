' Builds bank debit files for three collection channels from the entries in lstLibroDiario: a
' fixed-width text file for Galicia, a semicolon-separated CSV for COMAFI, and a fixed-width CABAL
' file written from a DataGridView. Each generator shows a progress form from FormularioProgreso,
' advances its bar once per entry and calls Application.DoEvents so the form repaints while the
' loop runs. Galicia and CABAL send entries they cannot encode to lstLibroDiarioErrores and report
' counts and totals in a message box, while COMAFI includes every entry. Any exception closes the
' progress form and shows only its message, and because every file is written after its loop, a
' failure inside a loop writes no file.
Imports base.modEntidad
Imports modFunciones
Imports modEntities
Imports System.Windows.Forms
Imports base.modImportaciones
Partial Public Class ClsConvenios
    Inherits ClsMain
    ''' <summary>
    ''' Writes header, detail and trailer records into one string and saves it to the path chosen in
    ''' a save dialog. If the dialog is cancelled nothing is generated and cantErr is left as the
    ''' caller passed it. Otherwise cantErr receives the full size of lstLibroDiarioErrores, which
    ''' this method only appends to.
    ''' </summary>
    Public Sub GenerarArchivoGalicia(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        ' The form is created before the Try so the Catch can call Close on it even when the
        ' failure comes before FormularioProgreso replaces it.
        Dim frm As New Form, pb As New ProgressBar, lbl As New Label
        Dim todoElTexto As String
        Try
            Dim sfd As New SaveFileDialog
            Dim importeTotal As Decimal = 0.0
            Dim cantReg As Integer = 0

            sfd.CheckPathExists = True
            sfd.AddExtension = True
            sfd.ValidateNames = True
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sfd.Title = "Archivo Galicia"
            sfd.Filter = "Archivos soportados|*.txt;*.txt;"
            ' The default name ends with the due date's short date string without slashes, so the
            ' order of its digits follows the current culture's date format.
            sfd.FileName = "DIST BELVITIX GALICIA " + fechaVencimiento.ToShortDateString.Replace("/", "")
            If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                frm = FormularioProgreso(pb, lbl)
                pb.Maximum = lstLibroDiario.Count
                frm.Show()
                Dim ArchivoDetalle As String = ""
                For Each item In lstLibroDiario
                    Dim filaGalicia As New ArchivoGalicia
                    ' Entries with no bank account cannot be debited, so they go to
                    ' lstLibroDiarioErrores instead of into the detail.
                    If item.Entidad.lstEntidadCuenta.Count > 0 Then
                        Dim ecPreferida As New entidad_cuenta
                        ' A single account is used as is. With several, the first whose v_cbuBanco
                        ' is "285" wins, and if none matches, the first account in the list is
                        ' used.
                        If item.Entidad.lstEntidadCuenta.Count = 1 Then
                            ecPreferida = item.Entidad.lstEntidadCuenta.First
                        Else
                            If Not item.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "285") Is Nothing Then
                                ecPreferida = item.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "285")
                            Else
                                ecPreferida = item.Entidad.lstEntidadCuenta.First
                            End If
                        End If
                        '*****************ARCHIVO DETALLE *************************
                        filaGalicia.D01TipoRegistro = "0370"
                        ' Dashes and dots are stripped and the result is padded with spaces on the
                        ' right to 22 characters, so "1.234.567" becomes "1234567" followed by 15
                        ' spaces. PadRight does not shorten a value that is already longer.
                        filaGalicia.D02IdentificacionCliente_DNICUIT = item.Entidad.cuitOdni.Replace("-", "").Replace(".", "").PadRight(22)
                        filaGalicia.D03cbu = ecPreferida.v_cbuGalicia
                        filaGalicia.D04ReferenciaUnivoca_IDFACTURA = CerosAIzq(item.Proceso.Factura.id, 15, " ", True)
                        ' The due date is written as the year, then the month and the day, each
                        ' passed to CerosAIzq with width 2 and fill "0", so month 3 becomes "03".
                        filaGalicia.D05FechaPrimerVto = fechaVencimiento.Year.ToString + CerosAIzq(fechaVencimiento.Month.ToString, 2, "0", True) + CerosAIzq(fechaVencimiento.Day.ToString, 2, "0", True)
                        ' The amount is sent in cents: 1234.56 times 100 rounds to 123456 and goes
                        ' through CerosAIzq with width 14 and fill "0". Math.Round's default
                        ' midpoint rule rounds a half cent to the even value.
                        filaGalicia.D06ImportePrimerVto = CStr(Math.Round(item.v_Importe * 100, 0)).ToString().CerosAIzq(14, "0", True)
                        ' The second and third due dates and amounts are sent as zero-filled
                        ' fields of 8 and 14 characters.
                        filaGalicia.D07FechaSegundoVto = CerosAIzq(0, 8, "0", True)
                        filaGalicia.D08ImporteSegundoVto = CerosAIzq(0, 14, "0", True)
                        filaGalicia.D09FechaTercerVto = CerosAIzq(0, 8, "0", True)
                        filaGalicia.D10ImporteTercerVto = CerosAIzq(0, 14, "0", True)
                        filaGalicia.D11MonedaFactura = 0
                        filaGalicia.D12MotivoRechazo = CerosAIzq(" ", 3, " ", True)
                        ' A non-empty CUIL takes precedence over the entity's own document type
                        ' and number. Both paths give the number a width of 11.
                        If item.Entidad.cuil.Length <> 0 Then
                            filaGalicia.D13TipoDoc = ArchivoGalicia.GetTipoDocumentoCodigo("C.U.I.L.")
                            filaGalicia.D14NroDoc = item.Entidad.cuil.CerosAIzq(11, 0, True)
                        Else
                            filaGalicia.D13TipoDoc = ArchivoGalicia.GetTipoDocumentoCodigo(item.Entidad.tipo_documento)
                            filaGalicia.D14NroDoc = CerosAIzq(item.Entidad.nro_documento, 11, 0, True)
                        End If
                        filaGalicia.D15NuevaIDCliente = CerosAIzq(" ", 22, " ", True)
                        filaGalicia.D16NuevaCbu = CerosAIzq("", 26, "0", True)
                        filaGalicia.D17ImporteMinimo = CerosAIzq(0, 14, "0", True)
                        filaGalicia.D18FechaProximoVto = CerosAIzq(" ", 8, " ", True)
                        filaGalicia.D19IdentificacionCuentaAnterior = CerosAIzq(" ", 22, " ", True)
                        filaGalicia.D20MensajeAtm = CerosAIzq(" ", 40, " ", True)
                        filaGalicia.D21ConceptoFactura = CerosAIzq(" ", 10, " ", True)
                        filaGalicia.D22FechaCobro = CerosAIzq("", 8, "0", True)
                        filaGalicia.D23ImporteCobrado = CerosAIzq("", 14, "0", True)
                        filaGalicia.D24FecahAcreditamiento = CerosAIzq("", 8, "0", True)
                        filaGalicia.D25Libre = CerosAIzq(" ", 26, " ", True)

                        ' Fields are joined from D01 to D25 with no separator, so each field's
                        ' width fixes the column positions of the ones after it. Every detail line
                        ' ends with a newline, which also separates the last line from the
                        ' trailer.
                        ArchivoDetalle = String.Concat(ArchivoDetalle, (filaGalicia.D01TipoRegistro & filaGalicia.D02IdentificacionCliente_DNICUIT & filaGalicia.D03cbu & filaGalicia.D04ReferenciaUnivoca_IDFACTURA & filaGalicia.D05FechaPrimerVto & filaGalicia.D06ImportePrimerVto & filaGalicia.D07FechaSegundoVto & filaGalicia.D08ImporteSegundoVto & filaGalicia.D09FechaTercerVto & filaGalicia.D10ImporteTercerVto & filaGalicia.D11MonedaFactura & filaGalicia.D12MotivoRechazo & filaGalicia.D13TipoDoc & filaGalicia.D14NroDoc & filaGalicia.D15NuevaIDCliente & filaGalicia.D16NuevaCbu & filaGalicia.D17ImporteMinimo & filaGalicia.D18FechaProximoVto & filaGalicia.D19IdentificacionCuentaAnterior & filaGalicia.D20MensajeAtm & filaGalicia.D21ConceptoFactura & filaGalicia.D22FechaCobro & filaGalicia.D23ImporteCobrado & filaGalicia.D24FecahAcreditamiento & filaGalicia.D25Libre))
                        ArchivoDetalle += Environment.NewLine
                        ' The running total adds each amount rounded to two decimals. It feeds the
                        ' header, the trailer and the final message.
                        importeTotal = importeTotal + Math.Round(item.v_Importe, 2)
                        cantReg += 1
                    Else

                        lstLibroDiarioErrores.Add(item)
                    End If
                    filaGalicia = Nothing
                    pb.Value += 1
                    lbl.Text = "Generando Archivo: " & Math.Round((pb.Value * 100) / pb.Maximum, 0) & "%"
                    Application.DoEvents()
                Next
                ' The header and trailer are built only after the loop because both carry
                ' importeTotal and cantReg for the whole batch.
                frm.Close()
                Dim filaGaliciaH As New ArchivoGalicia, ArchivoHeader As String = ""
                With filaGaliciaH
                    .H1TipoRegistro = "00"
                    .H2NroPresentacion = "020002"
                    .H3Servicio = "C"
                    .H4FechaGeneracion = FechaHoy.Year.ToString & CerosAIzq(FechaHoy.Month.ToString, 2, "0", True) & CerosAIzq(FechaHoy.Day.ToString, 2, "0", True)
                    ' The header uses record type "00". nroLote is inserted without padding, so
                    ' its length changes the width of both the header and the trailer.
                    .H5IdentificacionArchivo = nroLote
                    .H6Origen = "EMPRESA"
                    ' This is the same cents conversion as the detail amount, applied to the batch
                    ' total. The record count gets a width of 7.
                    .H7ImporteTotal = CStr(Math.Round(importeTotal * 100, 0)).ToString().CerosAIzq(14, "0", True)
                    .H8CantidadRegistros = CerosAIzq(cantReg, 7, "0", True)
                    .H9Libre = CerosAIzq(" ", 304, " ", True)
                    ArchivoHeader = (.H1TipoRegistro & .H2NroPresentacion & .H3Servicio & .H4FechaGeneracion & .H5IdentificacionArchivo & .H6Origen & .H7ImporteTotal & .H8CantidadRegistros & .H9Libre)
                End With
                Dim filaGaliciaT As New ArchivoGalicia, ArchivoTrailer As String = ""
                ' The trailer repeats the header field for field, except for its record type "99".
                With filaGaliciaT
                    .T1TipoRegistro = "99"
                    .T2NroPresentacion = "020002"
                    .T3Servicio = "C"

                    .T4FechaGeneracion = FechaHoy.Year.ToString & CerosAIzq(FechaHoy.Month.ToString, 2, "0", True) & CerosAIzq(FechaHoy.Day.ToString, 2, "0", True)
                    .T5IdentificacionArchivo = nroLote
                    .T6Origen = "EMPRESA"
                    .T7ImporteTotal = CStr(Math.Round(importeTotal * 100, 0)).ToString().CerosAIzq(14, "0", True)
                    .T8CantidadRegistros = CerosAIzq(cantReg, 7, "0", True)
                    .T9Libre = CerosAIzq(" ", 304, " ", True)
                    ArchivoTrailer = (.T1TipoRegistro & .T2NroPresentacion & .T3Servicio & .T4FechaGeneracion & .T5IdentificacionArchivo & .T6Origen & .T7ImporteTotal & .T8CantidadRegistros & .T9Libre)
                End With
                ' The resulting layout is the header, a newline, all detail lines, and then the
                ' trailer with no trailing newline.
                todoElTexto = (ArchivoHeader & Environment.NewLine & ArchivoDetalle & ArchivoTrailer)
                ' With append set to False, a file that already exists under the chosen name is
                ' overwritten. ASCII encoding writes any non-ASCII
                ' character, such as an accented letter in a name, as "?".
                My.Computer.FileSystem.WriteAllText(sfd.FileName, todoElTexto, False, System.Text.Encoding.ASCII)
                cantErr = lstLibroDiarioErrores.Count
                ' The reported count is lstLibroDiario.Count minus the size of the error list, not
                ' cantReg. The total uses the current culture's currency format.
                MessageBox.Show("Son " & (lstLibroDiario.Count - lstLibroDiarioErrores.Count) & " registros" + ControlChars.NewLine + "Importe total: " + String.Format("{0:c}", importeTotal), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Turns each entry into eleven ObjetoFilaCsv cells tagged with row index filaActual and column
    ''' order 0 to 10, then hands the list to CrearArchivoCsv with ";" as separator. No entry is
    ''' rejected here, so every entry in lstLibroDiario yields a row.
    ''' </summary>
    Public Sub GenerarArchivoComafi(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        Dim frm As New Form, pb As New ProgressBar, lbl As New Label
        Try
            Dim p As New ObjetoFilaCsv, fila As ObjetoFilaCsv, listaFilas As New List(Of ObjetoFilaCsv)

            p.columnaOrden = 0
            p.valor = ""
            frm = FormularioProgreso(pb, lbl)
            pb.Maximum = lstLibroDiario.Count
            frm.Show()
            Dim filaActual As Integer = 0
            For Each item In lstLibroDiario
                '*****************ARCHIVO DETALLE *************************
                fila = New ObjetoFilaCsv
                fila.columnaNombre = "first_name"
                fila.columnaOrden = 0
                fila.filaOrden = filaActual
                fila.valor = item.Entidad.nombre
                ' ofc is set from fila, and the fields are changed through ofc. fila.Clone is
                ' added after each change, giving one list entry per column for the current row.
                Dim ofc = fila
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "last_name"
                ofc.columnaOrden = 1
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.apellido
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "email"
                ofc.columnaOrden = 2
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.v_FirstMail
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "external_id"
                ofc.columnaOrden = 3
                ofc.filaOrden = filaActual
                ofc.valor = item.Proceso.Factura.id
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "tax_id"
                ofc.columnaOrden = 4
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.cuitOdni
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "address_line_1"
                ofc.columnaOrden = 5
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.domicilio
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "country"
                ofc.columnaOrden = 6
                ofc.filaOrden = filaActual
                ' The country is the fixed code "ARG" for every row; it is not taken from the
                ' entity.
                ofc.valor = "ARG"
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "city"
                ofc.columnaOrden = 7
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.vLocalidad
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "state"
                ofc.columnaOrden = 8
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.vProvincia
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "zip_code"
                ofc.columnaOrden = 9
                ofc.filaOrden = filaActual
                ' zip_code reads item.Entidad.Localidad.cp, unlike city and state, which come from
                ' vLocalidad and vProvincia.
                ofc.valor = item.Entidad.Localidad.cp
                listaFilas.Add(fila.Clone)
                ofc.columnaNombre = "phone"
                ofc.columnaOrden = 10
                ofc.filaOrden = filaActual
                ofc.valor = item.Entidad.v_FirstTelefono
                listaFilas.Add(fila.Clone)
                pb.Value += 1
                lbl.Text = "Generando Archivo: " & Math.Round((pb.Value * 100) / pb.Maximum, 0) & "%"
                Application.DoEvents()
                filaActual += 1
            Next
            ' The progress form stays open while CrearArchivoCsv runs and closes only after it
            ' returns.
            CrearArchivoCsv(listaFilas, ";", True, "Guardar Arvhivo COMAFI", "COMAFI")
            frm.Close()
        Catch ex As Exception
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds ArchivoCABAL rows for entries whose process has an invoice, shows them in grilla and
    ''' writes the file from that grid. cantErr and msjError are ByRef and are only added to or
    ''' overwritten, never reset, so the caller's starting values carry through.
    ''' </summary>
    Public Sub GenerarArchivoCABAL(vencimiento As Date, ByRef cantErr As Integer, ByRef msjError As String, grilla As DataGridView)
        Dim frm As New Form, pb As New ProgressBar, lbl As New Label
        Try
            Dim importeTotal As Decimal = 0.0
            Dim cantReg As Integer = 0
            ' lstArchivoCABAL is replaced on each call, so the grid shows only rows from the
            ' latest run.
            lstArchivoCABAL = New List(Of ArchivoCABAL)

            frm = FormularioProgreso(pb, lbl)
            pb.Maximum = lstLibroDiario.Count
            frm.Show()
            Dim itemCount As Integer = 0
            For Each item In lstLibroDiario
                Dim filaCABAL As New ArchivoCABAL
                Dim errFila As Byte = 0
                Dim cFactura = New factura
                ' The invoice is loaded by proceso_id through getConn. An id of 0 or less means no
                ' invoice, and such entries are skipped without being counted as errors.
                cFactura.FillFacturaByProceso(item.proceso_id, getConn)
                If cFactura.id > 0 Then
                    itemCount += 1
                    ' Coupon numbers count only entries with an invoice, including ones later
                    ' rejected, so accepted rows can show gaps such as 1, 3, 4.
                    filaCABAL.NroCupon = itemCount

                    filaCABAL.IdentificacionSocio = CerosAIzq(cFactura.id, 9, "0", True)
                    ' Only the first payment's PagoCtaCte is checked; with no payments,
                    ' FirstOrDefault yields Nothing and the row is flagged. The card number is
                    ' that payment's comprobante, given a width of 16 with spaces.
                    If item.Proceso.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte).FirstOrDefault IsNot Nothing Then
                        filaCABAL.NroTarjeta = CerosAIzq(item.Proceso.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte.comprobante).First, 16, " ", True)
                    Else
                        errFila = 255
                        ' msjError is overwritten for each failing row, so it holds a single
                        ' message however many rows fail.
                        msjError = "Falta Nº Tarjeta del Cliente"
                    End If

                    ' The amount is formatted with two decimals in the invariant culture and the
                    ' decimal separator is removed, so it is sent in cents.
                    Dim _myimporte As String = Math.Round(item.v_Importe, 2).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).Replace(".", "")
                    ' For example, 1234.5 formats as "1234.50", becomes "123450" and goes through
                    ' CerosAIzq with width 11 and fill "0".
                    filaCABAL.ImporteDebito = CerosAIzq(_myimporte, 11, "0", True)
                    ' The filler and text fields are passed through CerosAIzq with their own
                    ' current values, which fixes the width of each one.
                    filaCABAL.Filler1 = CerosAIzq(filaCABAL.Filler1, 82, " ", True)
                    filaCABAL.ResumenUsuario = CerosAIzq(filaCABAL.ResumenUsuario, 25, " ", True)
                    ' The presentation date is FechaHora as day, month and two-digit year.
                    filaCABAL.FechaPresentacion = Format(FechaHora, "ddMMyy")
                    filaCABAL.Filler2 = CerosAIzq(filaCABAL.Filler2, 27, " ", True)
                    filaCABAL.NroComercio = filaCABAL.NroComercio
                    filaCABAL.CodMoneda = "P"
                    filaCABAL.Filler3 = CerosAIzq(filaCABAL.Filler3, 21, " ", True)
                    ' NroCupon is reassigned here at width 4, replacing the plain counter value
                    ' set earlier.
                    filaCABAL.NroCupon = CerosAIzq(filaCABAL.NroCupon, 4, 0, True)
                    filaCABAL.Filler4 = CerosAIzq(filaCABAL.Filler4, 10, " ", True)
                    filaCABAL.CodOperacion = "01"
                    filaCABAL.IdentificacionSocio2 = CerosAIzq(filaCABAL.IdentificacionSocio2, 20, "0", True)
                    ' ImporteDebito2 is derived from ImporteDebito after it was given width 11,
                    ' widening it to 17, so this line must stay after that assignment.
                    filaCABAL.ImporteDebito2 = CerosAIzq(filaCABAL.ImporteDebito, 17, "0", True)
                    filaCABAL.Libre = CerosAIzq(filaCABAL.Libre, 38, " ", True)
                    ' Only rows without errors enter lstArchivoCABAL and the totals. Rejected rows
                    ' increment cantErr and go to lstLibroDiarioErrores.
                    If errFila = 0 Then
                        'INSERT
                        lstArchivoCABAL.Add(filaCABAL)
                        cantReg += 1
                        importeTotal = importeTotal + Math.Round(item.v_Importe, 2)
                        Application.DoEvents()
                    Else
                        cantErr += 1
                        lstLibroDiarioErrores.Add(item)
                    End If
                End If

                pb.Value += 1
                lbl.Text = "Generando Archivo: " & Math.Round((pb.Value * 100) / pb.Maximum, 0) & "%"
                Application.DoEvents()
            Next
            frm.Close()
            ' The count and total cover only accepted rows; rejected entries and entries without
            ' an invoice are excluded.
            MessageBox.Show("Son " & cantReg & " registros" + ControlChars.NewLine + "Importe total: " + String.Format("{0:c}", importeTotal), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The binding must come before CrearArchivoCsv because the file is written from the
            ' grid. Its columns are generated from ArchivoCABAL, with underscores in the header
            ' text shown as spaces.
            With grilla
                .AutoGenerateColumns = True
                .DataSource = lstArchivoCABAL
                For Each column As DataGridViewColumn In .Columns
                    column.HeaderText = column.HeaderText.Replace("_", " ")
                Next
            End With
            ' The file name combines the merchant number from cfg_Configuracion with the due
            ' date's short date string without slashes, so its digit order follows the current
            ' culture.
            Dim nombre = String.Format("COM_001_{0}_{1}", cfg_Configuracion.Param_NRO_COMERCIO_CONVENIO, vencimiento.ToShortDateString.Replace("/", ""))
            CrearArchivoCsv(grilla, "", True, "", nombre, False, ".txt")
        Catch ex As Exception
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
