' Builds two bank collection files from the shared lstLibroDiario entries. ArchTarjetaCreditoNBCH
' writes a fixed-width ASCII text file: a header line, one detail line per valid entry, and a
' trailer with the count and total. ArchDebitoDirectoColumbia validates each entry into a row list
' and hands it to GuardarExcelColumbia, which writes a spreadsheet with OfficeOpenXml and converts
' it to .xls through Excel automation when it can. Both generators look up each entry's invoice by
' process id, skip entries that fail their checks, append those entries to the class-level
' lstLibroDiarioErrores list, and report counts and totals in message boxes. TextoColumbia and
' EsCbuValidoColumbia normalize text and check account numbers for the debit file.
Imports modEntities
Imports modFunciones
Imports MySql.Data.MySqlClient
Imports System.Text
Partial Public Class ClsConvenios
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Returns the number of detail lines written. It returns 0 when the save dialog is cancelled
    ''' or any exception is caught; caught exceptions are shown in a message box rather than
    ''' rethrown.
    ''' </summary>
    Public Function ArchTarjetaCreditoNBCH(ByVal vencimiento As Date) As Integer
        ' Declared outside the Try so the catch block can close the progress window if an
        ' exception happens partway through the loop.
        Dim Loading As Form = Nothing
        Try
            Dim cantidad As Integer = 0
            Dim importe As Decimal = 0

            Dim NumeroComercio As String = cfg_Configuracion.Param_NUMERO_COMERCIO_TARJETA_CREDITO_NBCH
            Dim Denominacion As String = cfg_Configuracion.Param_DENOMINACION_COMERCIO_TARJETA_CREDITO_NBCH

            Dim line As String

            Dim sfd As New SaveFileDialog

            sfd.CheckPathExists = True
            sfd.AddExtension = True
            sfd.ValidateNames = True
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sfd.Title = "Archivo Tarjeta Credito NBCH"
            sfd.Filter = "Archivos soportados|*.txt;"
            ' The suggested name is "C", the last seven characters of the merchant number, a dot,
            ' and today's date as yyyyMMdd. A merchant number shorter than seven characters makes
            ' Substring throw, which lands in the outer catch and returns 0.
            Dim sugerido As String = "C" & NumeroComercio.Substring(NumeroComercio.Length - 7) & "." & Format(ClsVariablesSesion.Instancia.FechaHoy, "yyyyMMdd")
            sfd.FileName = sugerido
            If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Writing an empty string with append False truncates any existing file, so later
                ' appends start clean. Every following line is appended by reopening the file in
                ' ASCII.
                My.Computer.FileSystem.WriteAllText(sfd.FileName, "", False, System.Text.Encoding.ASCII)

                Dim header As New HeaderArchTarjetaCreditoNBCH
                ' The merchant number is left-padded to 13 zeros through CerosAIzq. That value is
                ' copied into every detail line and recomputed the same way for the trailer.
                header.NumrComrc = CerosAIzq(NumeroComercio, 13, "0", True)
                header.FechPresn = Format(ClsVariablesSesion.Instancia.FechaHoy, "ddMMyy")
                ' PadRight followed by Substring forces exactly 20 characters: shorter names gain
                ' trailing spaces and longer ones are cut.
                header.Denom = Denominacion.PadRight(20).Substring(0, 20)

                ' TipoRegst, Filler1, TipoDebit and Filler2 are not assigned here, so they carry
                ' whatever values the header class gives them.
                line = header.NumrComrc & header.TipoRegst & header.FechPresn & header.Denom & header.Filler1 & header.TipoDebit & header.Filler2
                My.Computer.FileSystem.WriteAllText(sfd.FileName, line & Environment.NewLine, True, System.Text.Encoding.ASCII)

                Loading = New Form
                Dim ProgressBar1 As New ProgressBar
                Dim Label1 As New Label

                ' The bar's maximum is the entry count, so it reaches 100% after the last entry
                ' whether or not that entry was written.
                Loading = FormularioProgreso(ProgressBar1, Label1)
                ProgressBar1.Maximum = lstLibroDiario.Count
                Loading.Show()


                For Each d In lstLibroDiario
                    Dim detail As New LineArchTarjetaCreditoNBCH
                    Dim error_flag As Boolean = False
                    detail.NumrComrc = header.NumrComrc

                    Dim facturaProceso As New factura
                    facturaProceso.FillFacturaByProceso(d.proceso_id, getConn)
                    If facturaProceso.id > 0 Then
                        Try
                            ' The card number is the comprobante of the first payment on the
                            ' entry's invoice. With no payments, First throws
                            ' InvalidOperationException; it is caught here, so only this entry is
                            ' flagged and the loop goes on.
                            detail.NumrTarjt = CerosAIzq(d.Proceso.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte.comprobante).First, 16, "0", True)
                            ' The reference is the invoice id, zero-padded to 12 digits.
                            detail.NumrRefrn = facturaProceso.id.ToString.PadLeft(12, "0")
                        Catch ex As Exception
                            error_flag = True
                            lstLibroDiarioErrores.Add(d)
                        End Try
                    Else
                        ' An invoice lookup that yields no positive id also flags the entry.
                        error_flag = True
                        lstLibroDiarioErrores.Add(d)
                    End If

                    ' These fields are filled even for flagged entries, but nothing is written for
                    ' them.
                    detail.CuotActiv = d.cuota.ToString.PadLeft(3, "0")
                    detail.CantCuots = d.cuotas.ToString.PadLeft(3, "0")

                    ' The amount is rounded to 2 decimals and then split. For 1234.567, the
                    ' rounded value is 1234.57; the integer part 1234 becomes "000001234" and the
                    ' cents 57 become "57". Math.Round on Decimal rounds midpoints to even by
                    ' default.
                    Dim importeRedondeado As Decimal = Math.Round(d.v_Importe, 2)
                    Dim parteEntera As Int64 = Convert.ToInt64(Math.Truncate(importeRedondeado))
                    Dim parteDecimal As Int32 = Convert.ToInt32(Math.Round((importeRedondeado - parteEntera) * 100, 0))
                    detail.ImprEntrs = parteEntera.ToString.PadLeft(9, "0")
                    detail.ImprDecml = parteDecimal.ToString.PadLeft(2, "0")
                    ' The debit period is a two-digit month, a slash, and the last two digits of
                    ' vencimiento's four-digit year.
                    detail.PerdDebtc = vencimiento.Month.ToString.PadLeft(2, "0") & "/" & vencimiento.Year.ToString.Substring(2, 2)

                    ' Only unflagged entries are written and counted, so the trailer's count and
                    ' total match the detail lines actually in the file.
                    If Not error_flag Then
                        line = detail.NumrComrc & detail.TipoRegst & detail.NumrTarjt & detail.NumrRefrn & detail.CuotActiv & detail.CantCuots & detail.FrecDebtc & detail.ImprEntrs & detail.ImprDecml & detail.PerdDebtc & detail.Tipomoned & detail.MarcForzd & detail.Filler
                        My.Computer.FileSystem.WriteAllText(sfd.FileName, line & Environment.NewLine, True, System.Text.Encoding.ASCII)
                        cantidad += 1
                        importe += importeRedondeado
                    End If

                    ' DoEvents lets the progress window repaint while the loop runs on the UI
                    ' thread.
                    Application.DoEvents()
                    With ProgressBar1
                        .Value += 1
                        ' The percentage is value times 100 over maximum, rounded. For example, 3
                        ' of 8 entries gives 37.5, which Math.Round on Double shows as 38.
                        Label1.Text = "Generando Archivo: " & Math.Round((ProgressBar1.Value * 100) / ProgressBar1.Maximum, 0) & "%"
                        Application.DoEvents()
                    End With
                Next
                Loading.Close()


                Dim footer As New FooterArchTarjetaCreditoNBCH
                footer.NumrComrc = CerosAIzq(NumeroComercio, 13, "0", True)
                footer.FechPresn = Format(ClsVariablesSesion.Instancia.FechaHoy, "ddMMyy")
                footer.CantRegst = cantidad.ToString.PadLeft(7, "0")

                ' The trailer total is the sum of the already rounded detail amounts. It is split
                ' like the detail amounts, but with a 13-digit integer part.
                Dim importeRedondeadoFolter As Decimal = Math.Round(importe, 2)
                Dim parteEnteraFooter As Int64 = Convert.ToInt64(Math.Truncate(importeRedondeadoFolter))
                Dim parteDecimalFooter As Int32 = Convert.ToInt32(Math.Round((importeRedondeadoFolter - parteEnteraFooter) * 100, 0))
                footer.ImprEntrs = parteEnteraFooter.ToString.PadLeft(13, "0")
                footer.ImprDecml = parteDecimalFooter.ToString.PadLeft(2, "0")

                line = footer.NumrComrc & footer.TipoRegst & footer.FechPresn & footer.CantRegst & footer.ImprEntrs & footer.ImprDecml & footer.TipoDebit & footer.Filler
                ' The trailer is written without a newline, so the file ends right after it.
                My.Computer.FileSystem.WriteAllText(sfd.FileName, line, True, System.Text.Encoding.ASCII)

                MessageBox.Show("Archivo Tarjeta Credito NBCH" & vbNewLine & "Son " & cantidad & " registros" & vbNewLine & "Importe total: " & String.Format("{0:c}", importe), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' lstLibroDiarioErrores is a class-level list that this method only appends to.
                ' The message lists every entry it holds by document number.
                If lstLibroDiarioErrores.Any Then
                    Dim msg = String.Format("Se encontraron inconsistencias para {0} clientes", lstLibroDiarioErrores.Count)
                    For Each e In lstLibroDiarioErrores
                        msg &= vbNewLine & e.Entidad.nro_documento
                    Next

                    MessageBox.Show(msg, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                ' The return sits inside the If, so sfd = Nothing below runs only when the dialog
                ' was cancelled.
                Return cantidad
            End If
            sfd = Nothing
        Catch ex As Exception
            If Loading IsNot Nothing Then Loading.Close()
            MessageBox.Show(ex.Message)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns "" for null, empty or whitespace input. Otherwise it trims, uppercases, and passes
    ''' the text through SinCaracteresEspeciales. It then keeps only ASCII letters and digits plus
    ''' space, dot and hyphen, trims again, and cuts the result to largoMaximo characters when
    ''' largoMaximo is positive.
    ''' </summary>
    Private Function TextoColumbia(ByVal texto As String, ByVal largoMaximo As Integer) As String
        If String.IsNullOrWhiteSpace(texto) Then Return ""
        Dim normalizado As String = modFunciones.FuncUtiles.SinCaracteresEspeciales(texto.Trim.ToUpper)
        Dim sb As New StringBuilder
        For Each c As Char In normalizado
            ' Asc(c) < 128 excludes non-ASCII letters that Char.IsLetterOrDigit would accept. A
            ' comma or ampersand is dropped without replacement, so the spaces around it remain;
            ' "A & B" becomes "A  B" if the helper leaves those characters in place.
            If (Char.IsLetterOrDigit(c) AndAlso Asc(c) < 128) OrElse c = " "c OrElse c = "."c OrElse c = "-"c Then sb.Append(c)
        Next
        normalizado = sb.ToString.Trim
        ' A largoMaximo of 0 or less means no length limit.
        If largoMaximo > 0 AndAlso normalizado.Length > largoMaximo Then normalizado = normalizado.Substring(0, largoMaximo)
        Return normalizado
    End Function

    ''' <summary>
    ''' True only when the trimmed value is exactly 22 characters and every one is a digit. No check
    ''' digit is verified.
    ''' </summary>
    Private Function EsCbuValidoColumbia(ByVal cbu As String) As Boolean
        If String.IsNullOrWhiteSpace(cbu) OrElse cbu.Trim.Length <> 22 Then Return False
        For Each c As Char In cbu.Trim
            If Not Char.IsDigit(c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the path actually written: rutaXls when Excel automation succeeds, otherwise the
    ''' same path with an .xlsx extension.
    ''' </summary>
    Private Function GuardarExcelColumbia(ByVal rutaXls As String, ByVal lstLineas As List(Of LineArchDebitoDirectoColumbia)) As String
        ' Plan de contingencia: trabajamos primero sobre un archivo temporal en formato
        ' xlsx (OfficeOpenXml); luego intentamos generar el .xls real como pide el banco
        ' via Excel COM. Si Excel no esta disponible (o falla/bloquea), entregamos el xlsx
        ' tal cual y avisamos al usuario.
        Dim tempXlsx As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, Guid.NewGuid().ToString & ".xlsx")
        ' The outer Finally deletes the temporary workbook in every case, including after the
        ' Return inside the inner Try.
        Try
            Using package As New OfficeOpenXml.ExcelPackage(New System.IO.FileInfo(tempXlsx))
                Dim hoja As OfficeOpenXml.ExcelWorksheet = package.Workbook.Worksheets.Add("Hoja1")
                ' The header order matches the cell columns filled below, 1 through 11.
                Dim encabezados() As String = {"ID OPERACION", "APELLIDO", "NOMBRE", "DNI", "CBU (FORMATO TEXTO)", "IMPORTE CON .", "dd/mm/yyyy", "CONCEPTO", "CIUDAD", "ID SECUNDARIO", "ENTIDAD"}
                For i As Integer = 1 To encabezados.Length
                    hoja.Cells(1, i).Value = encabezados(i - 1)
                Next
                hoja.Cells(1, 1, 1, encabezados.Length).Style.Font.Bold = True

                Dim fila As Integer = 2
                For Each lin In lstLineas
                    ' CLng stores the operation id and document as numbers. A non-numeric string
                    ' throws here and propagates to the caller's catch.
                    hoja.Cells(fila, 1).Value = CLng(lin.IdOperacion)
                    hoja.Cells(fila, 2).Value = lin.Apellido
                    hoja.Cells(fila, 3).Value = lin.Nombre
                    hoja.Cells(fila, 4).Value = CLng(lin.Documento)
                    ' The text format "@" is set before the value is assigned. This keeps the
                    ' 22-digit CBU a string with its leading zeros, instead of a number that loses
                    ' precision.
                    hoja.Cells(fila, 5).Style.Numberformat.Format = "@"
                    hoja.Cells(fila, 5).Value = lin.CBU
                    hoja.Cells(fila, 6).Style.Numberformat.Format = "0.00"
                    hoja.Cells(fila, 6).Value = lin.Importe
                    hoja.Cells(fila, 7).Style.Numberformat.Format = "dd/mm/yyyy"
                    hoja.Cells(fila, 7).Value = lin.FechaImpacto
                    hoja.Cells(fila, 8).Value = lin.Concepto
                    hoja.Cells(fila, 9).Value = lin.Ciudad
                    ' The same text format keeps IdSecundario's zero padding, so "001" stays
                    ' "001".
                    hoja.Cells(fila, 10).Style.Numberformat.Format = "@"
                    hoja.Cells(fila, 10).Value = lin.IdSecundario
                    hoja.Cells(fila, 11).Value = lin.Entidad
                    fila += 1
                Next

                ' The header row ensures Dimension is not empty even when lstLineas has no rows.
                hoja.Cells(hoja.Dimension.Address).AutoFitColumns()
                package.Save()
            End Using

            ' Convertimos a formato .xls via Excel COM (si esta disponible).
            Dim xlApp As Object = Nothing
            Dim wb As Object = Nothing
            Try
                ' CreateObject late-binds to an installed Excel. A failure here, in Open or in
                ' SaveAs goes to the catch below.
                xlApp = CreateObject("Excel.Application")
                ' Turning alerts off stops Excel from raising a prompt, such as an overwrite
                ' confirmation, that would block the hidden instance.
                xlApp.DisplayAlerts = False
                wb = xlApp.Workbooks.Open(tempXlsx)
                wb.SaveAs(rutaXls, 56)
                Return rutaXls
            Catch exXls As Exception
                ' Copy overwrites any existing .xlsx with that name. If the copy itself fails, the
                ' exception reaches the caller's catch.
                Dim rutaFinal As String = System.IO.Path.ChangeExtension(rutaXls, ".xlsx")
                System.IO.File.Copy(tempXlsx, rutaFinal, True)
                MessageBox.Show("No se pudo generar el archivo en formato xls (Excel no esta disponible en este equipo o el archivo esta abierto)." & vbNewLine & "(" & exXls.Message & ")" & vbNewLine & vbNewLine & "Se genero en formato xlsx: " & rutaFinal & vbNewLine & vbNewLine & "VELVETIX pide el archivo en xls: antes de enviarlo, abrilo con Excel y guardalo como 'Libro de Excel 97-2003 (*.xls)'.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return rutaFinal
            Finally
                ' Close and Quit sit inside an empty catch so cleanup errors do not replace the
                ' returned path. ReleaseComObject then drops the references so the Excel process
                ' can end.
                Try
                    If Not wb Is Nothing Then wb.Close(False)
                    If Not xlApp Is Nothing Then xlApp.Quit()
                Catch
                End Try
                If Not wb Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(wb)
                If Not xlApp Is Nothing Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
            End Try
        Finally
            If System.IO.File.Exists(tempXlsx) Then System.IO.File.Delete(tempXlsx)
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows saved, or 0 on cancel, a declined warning, or a caught exception.
    ''' Clients with no account at the configured bank go to lstClienteSinCBU instead of the error
    ''' list. The ByRef list is created when the caller passes Nothing, so the caller always gets a
    ''' list back.
    ''' </summary>
    Public Function ArchDebitoDirectoColumbia(ByVal vencimiento As Date, ByRef lstClienteSinCBU As List(Of cliente)) As Integer
        Dim Loading As Form = Nothing
        Try
            Dim cantidad As Integer = 0
            Dim importe As Decimal = 0

            If lstClienteSinCBU Is Nothing Then
                lstClienteSinCBU = New List(Of cliente)
            End If

            Dim codigoBanco As String = cfg_Configuracion.Param_CODIGO_BANCO_CBU_BANCO_COLUMBIA
            Dim soloCbuColumbia As Boolean = cfg_Configuracion.Param_SOLO_CBU_BANCO_COLUMBIA
            ' The concept is limited to 30 characters and the company brand to 50.
            Dim concepto As String = TextoColumbia(cfg_Configuracion.Param_CONCEPTO_DEBITO_DIRECTO_BANCO_COLUMBIA, 30)
            Dim empresa As String = TextoColumbia(ClsVariablesSesion.Instancia.Empresa.marca, 50)

            If concepto = "" OrElse empresa = "" Then
                Dim faltanTexto As String = ""
                If concepto = "" Then faltanTexto &= vbNewLine & "- Parametro CONCEPTO DEBITO DIRECTO BANCO COLUMBIA"
                If empresa = "" Then faltanTexto &= vbNewLine & "- ENTIDAD (marca de la empresa)"
                ' The default button is No. Any answer other than Yes returns 0 before the save
                ' dialog opens.
                If MessageBox.Show("Los siguientes datos son obligatorios y estan vacios:" & faltanTexto & vbNewLine & vbNewLine & "Los registros pueden ser rechazados. ¿Desea generar el archivo igual?", "Atencion", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Return 0
            End If

            Dim sfd As New SaveFileDialog

            sfd.CheckPathExists = True
            sfd.AddExtension = True
            sfd.ValidateNames = True
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sfd.Title = "Archivo Debito Directo Banco Columbia"
            ' El banco pide el archivo en formato .xls; lo generamos via Excel.
            sfd.Filter = "Libro de Excel 97-2003|*.xls"
            sfd.DefaultExt = ".xls"
            ' The name uses the brand normalized to 30 characters plus vencimiento as dd-MM-yyyy.
            ' An empty brand makes the name start with " - Debito".
            sfd.FileName = TextoColumbia(ClsVariablesSesion.Instancia.Empresa.marca, 30) & " - Debito Directo - " & vencimiento.ToString("dd-MM-yyyy") & " - Barrido.xls"
            If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim lineas As New List(Of LineArchDebitoDirectoColumbia)

                Loading = New Form
                Dim ProgressBar1 As New ProgressBar
                Dim Label1 As New Label

                Loading = FormularioProgreso(ProgressBar1, Label1)
                ProgressBar1.Maximum = lstLibroDiario.Count
                Loading.Show()

                ' correlativo counts accepted rows only, so IdSecundario runs 001, 002 and so on
                ' without gaps. Past 999 it becomes four digits, because PadLeft never cuts.
                Dim correlativo As Integer = 0
                For Each d In lstLibroDiario
                    Dim detail As New LineArchDebitoDirectoColumbia
                    Dim error_flag As Boolean = False
                    Dim clienteSinCbu As Boolean = False

                    ' The bank code is trimmed and left-padded to three digits with zeros, so "45"
                    ' matches a configured "045". Only the first matching account is used.
                    Dim busquedaCli As modEntities.entidad_cuenta = d.Entidad.lstEntidadCuenta.Find(Function(c) c.banco.codigo.Trim.PadLeft(3, "0") = codigoBanco)
                    If Not busquedaCli Is Nothing AndAlso busquedaCli.id > 0 Then
                        detail.CBU = busquedaCli.cbu.Trim
                        ' A found account whose CBU is not 22 digits is flagged, but clienteSinCbu
                        ' stays False, so the entry goes to lstLibroDiarioErrores.
                        If Not EsCbuValidoColumbia(detail.CBU) Then error_flag = True
                    Else
                        lstClienteSinCBU.Add(d.Entidad.Cliente)
                        error_flag = True
                        clienteSinCbu = True
                    End If

                    detail.Apellido = TextoColumbia(d.Entidad.apellido, 50)
                    detail.Nombre = TextoColumbia(d.Entidad.nombre, 50)
                    detail.Documento = d.Entidad.nro_documento.ToString.Trim
                    detail.Ciudad = TextoColumbia(d.Entidad.vProvincia, 30)
                    detail.Concepto = concepto
                    detail.Entidad = empresa
                    detail.FechaImpacto = vencimiento.Date

                    ' The entry is rejected only when both names normalize to empty; either one
                    ' alone is enough.
                    If detail.Apellido = "" AndAlso detail.Nombre = "" Then error_flag = True
                    ' Val reads leading digits, so a blank document or one that does not start
                    ' with a digit gives 0 and is rejected.
                    If detail.Documento = "" OrElse CLng(Val(detail.Documento)) = 0 Then error_flag = True

                    Dim facturaProceso As New factura
                    facturaProceso.FillFacturaByProceso(d.proceso_id, getConn)
                    If facturaProceso.id > 0 Then
                        detail.IdOperacion = facturaProceso.id.ToString
                    Else
                        error_flag = True
                    End If

                    Dim importeRedondeado As Decimal = Math.Round(d.v_Importe, 2)
                    ' Zero or negative amounts after rounding are rejected.
                    If importeRedondeado <= 0 Then error_flag = True
                    detail.Importe = importeRedondeado

                    If Not error_flag Then
                        correlativo += 1
                        detail.IdSecundario = correlativo.ToString.PadLeft(3, "0")
                        lineas.Add(detail)
                        cantidad += 1
                        importe = importe + importeRedondeado
                    ElseIf Not clienteSinCbu Then
                        lstLibroDiarioErrores.Add(d)
                    End If

                    Application.DoEvents()
                    With ProgressBar1
                        .Value += 1
                        Label1.Text = "Generando Archivo: " & Math.Round((ProgressBar1.Value * 100) / ProgressBar1.Maximum, 0) & "%"
                        Application.DoEvents()
                    End With
                Next
                Loading.Close()

                ' Called after the progress window closes. rutaFinal may end in .xlsx when Excel
                ' automation was unavailable, and that is the path the summary shows.
                Dim rutaFinal As String = GuardarExcelColumbia(sfd.FileName, lineas)

                MessageBox.Show("Archivo Debito Directo Banco Columbia (Barrido)" & vbNewLine & rutaFinal & vbNewLine & vbNewLine & "Son " & cantidad & " registros" & vbNewLine & "Importe total: " & String.Format("{0:c}", importe) & vbNewLine & "Fecha de impacto: " & vencimiento.ToString("dd/MM/yyyy") & vbNewLine & vbNewLine & "Recorda enviarlo con 72 hs habiles de anticipacion" & vbNewLine & "indicando en el cuerpo del mail la cantidad de registros, el importe total," & vbNewLine & "la fecha de impacto y la modalidad (Barrido - solo cuentas Columbia).", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)

                If lstLibroDiarioErrores.Any Then
                    Dim msg = String.Format("Se encontraron inconsistencias para {0} clientes", lstLibroDiarioErrores.Count)
                    For Each e In lstLibroDiarioErrores
                        msg &= vbNewLine & e.Entidad.nro_documento
                    Next

                    MessageBox.Show(msg, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                Return cantidad
            End If
            sfd = Nothing
        Catch ex As Exception
            If Loading IsNot Nothing Then Loading.Close()
            MessageBox.Show(ex.Message)
        End Try
        Return 0
    End Function


    Partial Public Class ArchivoBcoCtes

        ''' <summary>
        ''' ArchivoBcoCtes keeps every value as a string. These properties only read and write their
        ''' backing fields, with no padding or validation.
        ''' </summary>
        Public Property Tipo_NovedadD() As String
            Get
                Return _Tipo_NovedadD
            End Get
            Set(ByVal value As String)
                _Tipo_NovedadD = value
            End Set
        End Property
        Private _Tipo_NovedadD As String
        Public Property CUIT_Emp_Orig() As String
            Get
                Return _CUIT_Emp_Orig
            End Get
            Set(ByVal value As String)
                _CUIT_Emp_Orig = value
            End Set
        End Property
        Private _CUIT_Emp_Orig As String
        Public Property Sector() As String
            Get
                Return _Sector
            End Get
            Set(ByVal value As String)
                _Sector = value
            End Set
        End Property
        Private _Sector As String
        Public Property Prestacion() As String
            Get
                Return _Prestacion
            End Get
            Set(ByVal value As String)
                _Prestacion = value
            End Set
        End Property
        Private _Prestacion As String
        Public Property FVencimiento() As String
            Get
                Return _FVencimiento
            End Get
            Set(ByVal value As String)
                _FVencimiento = value
            End Set
        End Property
        Private _FVencimiento As String
        ''' <summary>
        ''' These fields have no property, so only code inside ArchivoBcoCtes can set or read them.
        ''' </summary>
        Private _CBU1 As String
        Private _FillerCBU As String
        Private _CBU2 As String
        Private _Cliente As String
        Private _Vto_Debito_Orig As String
        Private _Ref_Debito As String
        Private _Importe As String
        Private _Moneda As String
        Private _FVenci2 As String
        Private _Importe2 As String
        Private _FVenci3 As String
        Private _Importe3 As String
        Private _Iden_Pag_Nuv As String
        Private _Cod_Rechazo As String
        Private _Orden As String
        Private _Movim As String
        Private _Fillter As String
        Private _Tipo_NovedadT As String
    End Class


End Class
