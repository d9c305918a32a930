' Builds bank and card collection outputs from the shared lstLibroDiario list: fixed-width
' direct-debit text files for NBCH and Banco Rio, and grid-bound lists exported to Excel for
' credit cards and a finance company. Each method walks lstLibroDiario behind a progress form
' built by FuncUtiles.FormularioProgreso, and most load the entry's invoice through
' FillFacturaByProceso. Entries that cannot be used are appended to the shared
' lstLibroDiarioErrores, which these methods add to but never clear, so that list must be prepared
' by the caller before each run.
Imports modComunicacion
Imports modEntidad
Imports modEntities
Imports modFiscal
Imports modFunciones
Imports modRecursos
Imports modTesoreria
Imports MySql.Data.MySqlClient
Imports Telerik
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class ClsConvenios
    Inherits ClsMain

#Region "Libro Diario"
#End Region

    ''' <summary>
    ''' Writes a header record starting with "1", one record starting with "2" per usable entry and
    ''' a trailer starting with "3". Returns the number of detail records written, or 0 when the
    ''' dialog is cancelled or an exception is caught. Clients with no usable CBU go to the caller's
    ''' lstClienteSinCBU instead of lstLibroDiarioErrores.
    ''' </summary>
    Public Function ArchNBCHDD(vencimiento As Date, ByRef lstClienteSinCBU As List(Of cliente), Optional segundoVto As Date = Nothing) As Integer
        Dim frm As Form = Nothing
        Try
            Dim cantReg As Integer = 0
            Dim importeTotal As Decimal = 0
            Dim codServicio As String = cfg_Configuracion.Param_CODIGO_SERVICIO_DD_NBCH
            ' Next(10, 100) yields 10 to 99, so the file number is always two digits and is random
            ' rather than sequential. For month 3 and number 47, the suggested name ends in
            ' "0347.TXT".
            Dim numero As Integer = New Random().Next(10, 100)
            Dim nroArchivo As String = numero.ToString()
            Dim sfd As New SaveFileDialog
            sfd.CheckPathExists = True
            sfd.AddExtension = True
            sfd.ValidateNames = True
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sfd.Title = "Archivo NBCH Débito Directo"
            sfd.Filter = "Archivos de texto|*.txt"
            sfd.FileName = "DD" & vencimiento.Year.ToString().Substring(2, 2) & vencimiento.Month.ToString().PadLeft(2, "0"c) & nroArchivo.PadLeft(2, "0"c) & ".TXT"
            If sfd.ShowDialog() = DialogResult.OK Then
                ' Creates or empties the file first, because every later write appends.
                My.Computer.FileSystem.WriteAllText(sfd.FileName, "", False, System.Text.Encoding.ASCII)
                Dim reg As New ArchivoNBCHDD
                reg.CuitEmpresa = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Empresa.cuit.Replace("-", ""), 11, "0", True)
                ' PadRight then Substring forces exactly 16 characters, truncating long names and
                ' space-padding short ones.
                reg.NombreEmpresa = ClsVariablesSesion.Instancia.Empresa.marca.Trim().PadRight(16).Substring(0, 16)
                reg.Periodo = vencimiento.Year.ToString().PadLeft(4, "0"c) & vencimiento.Month.ToString().PadLeft(2, "0"c)
                reg.NroArchivo = nroArchivo.PadLeft(2, "0"c)
                ' Header widths are 1 + 11 + 16 + 6 + 2 plus a 164-wide filler, giving 200
                ' characters, the same as the detail and trailer layouts.
                Dim cabecera As String = "1" & reg.CuitEmpresa & reg.NombreEmpresa & reg.Periodo & reg.NroArchivo & FuncUtiles.CerosAIzq("0", 164, "0", True)
                My.Computer.FileSystem.WriteAllText(sfd.FileName, cabecera & Environment.NewLine, True, System.Text.Encoding.ASCII)
                frm = New Form
                Dim pb As New ProgressBar
                Dim lbl As New Label
                frm = FuncUtiles.FormularioProgreso(pb, lbl)
                ' The bar advances once per entry, whether the entry is written or skipped, so it
                ' reaches Maximum exactly at the end of the loop.
                pb.Maximum = lstLibroDiario.Count
                frm.Show()
                Dim nroRegistro As Integer = 0
                Dim totalStr As String
                Dim pie As String
                For Each ld As libro_diario In lstLibroDiario
                    Dim conError As Boolean = False
                    Dim sinCbu As Boolean = False
                    reg = New ArchivoNBCHDD
                    reg.CodigServicio = FuncUtiles.CerosAIzq(codServicio, 15, "0", True)
                    reg.TipoDoc = "96"
                    reg.NroDoc = ld.Entidad.nro_documento.ToString().PadLeft(15, "0"c)
                    reg.Cuil = ld.Entidad.LimpiarCuitODni(ld.Entidad.cuil).ToString().PadLeft(11, "0"c)
                    reg.NombreCliente = ld.Entidad.ApeyNom.Trim().PadRight(30).Substring(0, 30)
                    ' Takes the first account whose bank code, read as a number, equals 311, so
                    ' "0311" and "311" both match. A non-blank, non-numeric code makes CDbl throw,
                    ' which ends the whole run in the Catch.
                    Dim cuenta As entidad_cuenta = ld.Entidad.lstEntidadCuenta.Find(Function(x) Not String.IsNullOrWhiteSpace(x.v_cbuBanco) AndAlso CDbl(x.v_cbuBanco) = 311)
                    ' An account with id 0 counts as having no CBU. The entry is then skipped, and
                    ' sinCbu keeps it out of lstLibroDiarioErrores.
                    If cuenta IsNot Nothing AndAlso cuenta.id > 0 Then
                        ' Right-pads with zeros, or truncates, to exactly 22 characters.
                        reg.CBU = cuenta.cbu.Trim().PadRight(22, "0"c).Substring(0, 22)
                    Else
                        lstClienteSinCBU.Add(ld.Entidad.Cliente)
                        conError = True
                        sinCbu = True
                    End If
                    ' "96" plus the 15-digit document is 17 characters, so PadLeft adds five
                    ' leading zeros. For document 12345678 the result is "00000" & "96" &
                    ' "000000012345678".
                    reg.IdCliente = (reg.TipoDoc & reg.NroDoc).PadLeft(22, "0"c)
                    ' A document number of 0 pads to fifteen zeros and marks the entry as an
                    ' error.
                    If reg.NroDoc = FuncUtiles.CerosAIzq("0", 15, "0", True) Then
                        conError = True
                    End If
                    Dim fact As New factura
                    ' An invoice id of 0 after loading means no invoice was found for the process,
                    ' so the entry is not written.
                    fact.FillFacturaByProceso(ld.proceso_id, getConn)
                    If fact.id = 0 Then
                        conError = True
                    End If
                    If Not conError Then
                        ' Only written records are numbered, so NumReg runs 000001, 000002 and so
                        ' on with no gaps for skipped entries.
                        nroRegistro += 1
                        reg.NombreServicio = fact.nro_factura.Trim().PadRight(10).Substring(0, 10)
                        reg.NumReg = nroRegistro.ToString().PadLeft(6, "0"c)
                        reg.RefDebito = FuncUtiles.CerosAIzq(CStr(fact.id), 15, "0", True)
                        reg.Fecha1Vto = vencimiento.ToString("yyyyMMdd")
                        ' The amount is stored in cents as 10 digits, so 1234.5 becomes 123450 and
                        ' then "0000123450".
                        reg.Imp1Vto = CStr(Math.Round(ld.v_Importe * 100, 0)).PadLeft(10, "0"c)
                        ' An omitted segundoVto stays Date.MinValue, so the second due date falls
                        ' back to the first plus 10 days. The second amount always equals the
                        ' first.
                        reg.Fecha2Vto = If(segundoVto > Date.MinValue, segundoVto.ToString("yyyyMMdd"), vencimiento.AddDays(10).ToString("yyyyMMdd"))
                        reg.Imp2Vto = reg.Imp1Vto
                        ' The detail widths without Accion add up to 199. Accion is not assigned
                        ' in this method, so the record carries whatever ArchivoNBCHDD holds for
                        ' it.
                        Dim linea As String = "2" & reg.NumReg & reg.NombreServicio & reg.CodigServicio & reg.TipoDoc & reg.NroDoc & reg.Cuil & reg.NombreCliente & reg.CBU & reg.IdCliente & reg.Accion & reg.RefDebito & reg.Fecha1Vto & reg.Imp1Vto & reg.Fecha2Vto & reg.Imp2Vto & FuncUtiles.CerosAIzq("0", 14, "0", True)
                        My.Computer.FileSystem.WriteAllText(sfd.FileName, linea & Environment.NewLine, True, System.Text.Encoding.ASCII)
                        cantReg += 1
                        ' The sum uses the same two-decimal rounding as the per-record cents, so
                        ' the trailer total matches the sum of the written Imp1Vto values.
                        importeTotal += Math.Round(ld.v_Importe, 2)
                    ElseIf Not sinCbu Then
                        lstLibroDiarioErrores.Add(ld)
                    End If
                    Application.DoEvents()
                    With pb
                        .Value += 1
                        lbl.Text = "Generando Archivo: " & CStr(Math.Round(pb.Value * 100 / pb.Maximum, 0)) & "%"
                        Application.DoEvents()
                    End With
                Next
                frm.Close()
                ' The trailer repeats the 12-digit cents total twice, once for each due date,
                ' since both amounts are equal. 1 + 6 + 12 + 12 + 169 gives 200 characters, and
                ' the trailer has no trailing newline.
                totalStr = CStr(Math.Round(importeTotal * 100, 0)).PadLeft(12, "0"c)
                pie = "3" & cantReg.ToString().PadLeft(6, "0"c) & totalStr & totalStr & FuncUtiles.CerosAIzq("0", 169, "0", True)
                My.Computer.FileSystem.WriteAllText(sfd.FileName, pie, True, System.Text.Encoding.ASCII)
                MessageBox.Show("Archivo NBCH DD" & vbCrLf & "Son " & CStr(cantReg) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The count and document list cover everything in lstLibroDiarioErrores, including
                ' any entries it held before this call.
                If lstLibroDiarioErrores.Any() Then
                    Dim mensaje As String = String.Format("Se encontraron inconsistencias para {0} clientes", lstLibroDiarioErrores.Count)
                    For Each ldErr As libro_diario In lstLibroDiarioErrores
                        mensaje = mensaje & vbCrLf & CStr(ldErr.Entidad.nro_documento)
                    Next
                    MessageBox.Show(mensaje, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return cantReg
            End If
            ' Reached only when the dialog is cancelled, which leads to the final Return 0.
            sfd = Nothing
        Catch ex As Exception
            ' Lines already appended stay in the file, so an exception leaves a partial file
            ' without a trailer.
            If frm IsNot Nothing Then frm.Close()
            MessageBox.Show(ex.Message)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Fills the shared lstArchTarjCredito, which is replaced on each call, binds it to grilla and
    ''' exports the grid to Excel. cantErr is only incremented, never reset, and msjError keeps the
    ''' last error message set.
    ''' </summary>
    Public Sub GenerarArchivoTarjetaCredito(vencimiento As Date, ByRef cantErr As Integer, ByRef msjError As String, grilla As DataGridView)
        Dim importeTotal As Decimal
        Dim cantReg As Integer
        Dim reg As ArchTarjCredito
        Dim frm As Form
        Dim pb As ProgressBar
        Dim lbl As Label
        Dim errorFlag As Byte
        Dim fact As factura
        Try
            importeTotal = 0
            cantReg = 0
            lstArchTarjCredito = New List(Of ArchTarjCredito)
            frm = New Form
            pb = New ProgressBar
            lbl = New Label
            frm = FuncUtiles.FormularioProgreso(pb, lbl)
            pb.Maximum = lstLibroDiario.Count
            frm.Show()
            For Each ld As libro_diario In lstLibroDiario
                reg = New ArchTarjCredito
                errorFlag = 0
                reg.Dato_Opcional = ld.cuota
                reg.Dato_Opcional_2 = ld.cuotas
                fact = New factura
                fact.FillFacturaByProceso(ld.proceso_id, getConn)
                ' Entries with no invoice are skipped without being counted in cantErr or added to
                ' the error list.
                If fact.id > 0 Then
                    reg.ID_User = fact.id
                    reg.Dni = CStr(fact.Entidad.nro_documento)
                    ' Reads payments through ld.Proceso.Factura, not the freshly loaded fact. Only
                    ' the first payment's PagoCtaCte is checked. An empty payment list gives
                    ' Nothing and flags the entry.
                    If ld.Proceso.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte).FirstOrDefault() IsNot Nothing Then
                        reg.Nro_Tarjeta = ld.Proceso.Factura.lst_Pago.Select(Function(p) p.PagoCtaCte.comprobante).First()
                    Else
                        ' Any non-zero value marks the entry as failed; 255 is simply the flag
                        ' used.
                        errorFlag = 255
                        msjError = "Falta Nº Tarjeta del Cliente"
                    End If
                    reg.Importe = Math.Round(ld.v_Importe, 2)
                    If errorFlag = 0 Then
                        lstArchTarjCredito.Add(reg)
                        cantReg += 1
                        importeTotal += Math.Round(ld.v_Importe, 2)
                        Application.DoEvents()
                    Else
                        cantErr += 1
                        lstLibroDiarioErrores.Add(ld)
                    End If
                End If
                pb.Value += 1
                lbl.Text = "Generando Archivo: " & CStr(Math.Round(pb.Value * 100 / pb.Maximum, 0)) & "%"
                Application.DoEvents()
            Next
            frm.Close()
            MessageBox.Show("Son " & CStr(cantReg) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            grilla.AutoGenerateColumns = True
            grilla.DataSource = lstArchTarjCredito
            For Each col As DataGridViewColumn In grilla.Columns
                col.HeaderText = col.HeaderText.Replace("_", " ")
            Next
            FuncUtiles.DataGridView2Excel(grilla)
        Catch ex As Exception
            If frm IsNot Nothing Then frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as the card export, but builds CompaniaFinanciera rows from every
    ''' entry that has an invoice. All fields are text, and the list is local rather than shared.
    ''' </summary>
    Public Sub GenerarExcelCompaniaFinanciera(vencimiento As Date, ByRef cantErr As Integer, ByRef msjError As String, grilla As DataGridView)
        Dim importeTotal As Decimal
        Dim cantReg As Integer
        Dim reg As CompaniaFinanciera
        Dim lstCompania As List(Of CompaniaFinanciera)
        Dim frm As Form
        Dim pb As ProgressBar
        Dim lbl As Label
        Dim fact As factura
        Try
            importeTotal = 0
            cantReg = 0
            lstCompania = New List(Of CompaniaFinanciera)
            frm = New Form
            pb = New ProgressBar
            lbl = New Label
            frm = FuncUtiles.FormularioProgreso(pb, lbl)
            pb.Maximum = lstLibroDiario.Count
            frm.Show()
            For Each ld As libro_diario In lstLibroDiario
                reg = New CompaniaFinanciera
                With reg
                    fact = New factura
                    fact.FillFacturaByProceso(ld.proceso_id, getConn)
                    If fact.id > 0 Then
                        .IDENTIFICADOR_DEBITO = CStr(fact.id)
                        Dim errores As Integer = 0
                        .CUIL = fact.Entidad.LimpiarCuitODni(fact.Entidad.cuil)
                        .NOMBRE_APELLIDO = fact.Entidad.ApeyNom
                        .NUMERO_DOCUMENTO = CStr(fact.Entidad.nro_documento)
                        ' MONTO is the amount rounded to two decimals, converted by CStr with the
                        ' current culture's formatting.
                        .MONTO = CStr(Math.Round(ld.v_Importe, 2))
                        ' ToShortDateString depends on the current culture, so this column's
                        ' format varies by machine.
                        .PERIODO_ABONADO = vencimiento.ToShortDateString()
                        .DATO_OPCIONAL = CStr(ld.cuota)
                        .DATO_OPCIONAL_2 = CStr(ld.cuotas)
                        If errores = 0 Then
                            lstCompania.Add(reg)
                            cantReg += 1
                            importeTotal += Math.Round(ld.v_Importe, 2)
                            Application.DoEvents()
                        Else
                            cantErr += 1
                            lstLibroDiarioErrores.Add(ld)
                        End If
                    End If
                    ' The progress update sits inside the With block but outside the invoice
                    ' check, so every entry advances the bar.
                    pb.Value += 1
                    lbl.Text = "Generando Archivo: " & CStr(Math.Round(pb.Value * 100 / pb.Maximum, 0)) & "%"
                    Application.DoEvents()
                End With
            Next
            frm.Close()
            MessageBox.Show("Son " & CStr(cantReg) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
            grilla.AutoGenerateColumns = True
            grilla.DataSource = lstCompania
            For Each col As DataGridViewColumn In grilla.Columns
                col.HeaderText = col.HeaderText.Replace("_", " ")
            Next
            FuncUtiles.DataGridView2Excel(grilla)
        Catch ex As Exception
            If frm IsNot Nothing Then frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the whole file in memory and writes it once, overwriting any existing file. The
    ''' header goes first but is built after the loop, because it needs the final count and total.
    ''' On success, cantErr is set to the error-list count.
    ''' </summary>
    Public Sub ArchivoBcoRioDebitoDirecto(fechaVencimiento As Date, ByRef cantErr As Integer, nroLote As String)
        Dim frm As New Form
        Dim pb As New ProgressBar
        Dim lbl As New Label
        Dim sfd As SaveFileDialog
        Dim contenido As String
        Dim importeTotal As Decimal
        Dim detalle As String
        Try
            sfd = New SaveFileDialog
            importeTotal = 0
            sfd.CheckPathExists = True
            sfd.AddExtension = True
            sfd.ValidateNames = True
            sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sfd.Title = "Archivo Bco RIO DD"
            sfd.Filter = "Archivos soportados|*.txt;*.txt;"
            ' The name comes from the culture's short date with slashes removed; AddExtension
            ' appends .txt from the filter.
            sfd.FileName = "BcoRioDD" & fechaVencimiento.ToShortDateString().Replace("/", "")
            If sfd.ShowDialog() = DialogResult.OK Then
                frm = FuncUtiles.FormularioProgreso(pb, lbl)
                pb.Maximum = lstLibroDiario.Count
                frm.Show()
                detalle = ""
                Dim reg As ArchivoBcoRioDirecto
                Dim cuenta As entidad_cuenta
                For Each ld As libro_diario In lstLibroDiario
                    reg = New ArchivoBcoRioDirecto
                    ' Entries without any account are the only ones this method treats as errors.
                    If ld.Entidad.lstEntidadCuenta.Count > 0 Then
                        cuenta = New entidad_cuenta
                        ' A single account is used as is. Otherwise the first account whose code
                        ' equals the string "011" is used, else the first account. Because this is
                        ' a string comparison, "11" does not match.
                        If ld.Entidad.lstEntidadCuenta.Count = 1 Then
                            cuenta = ld.Entidad.lstEntidadCuenta.First()
                        Else
                            If ld.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011") IsNot Nothing Then
                                cuenta = ld.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011")
                            Else
                                cuenta = ld.Entidad.lstEntidadCuenta.First()
                            End If
                        End If
                        reg.DetTipoRegistro = "11"
                        reg.DetServicio = "CUOTA".PadRight(10)
                        ' The document has dots removed and is zero-filled to 8 characters, then
                        ' space-padded on the right to 22.
                        reg.DetPartida = FuncUtiles.CerosAIzq(ld.Entidad.nro_documento.ToString().Replace(".", ""), 8, "0", True).PadRight(22)
                        reg.DetCbu = FuncUtiles.CerosAIzq(cuenta.cbu, 22, "0", True)
                        reg.DetFechaVencimiento = fechaVencimiento.Year.ToString() & FuncUtiles.CerosAIzq(fechaVencimiento.Month.ToString(), 2, "0", True) & FuncUtiles.CerosAIzq(fechaVencimiento.Day.ToString(), 2, "0", True)
                        ' The amount is in cents, filled to 16 characters, so 250.75 gives 25075
                        ' with eleven leading zeros.
                        reg.DetImporteDebito = FuncUtiles.CerosAIzq(CStr(Math.Round(ld.v_Importe * 100, 0)).ToString(), 16, "0", True)
                        ' The debit id is the invoice id from ld.Proceso.Factura, filled with
                        ' spaces rather than zeros.
                        reg.DetIdentificacionDebito = FuncUtiles.CerosAIzq(CStr(ld.Proceso.Factura.id), 15, " ", True)
                        reg.DetNombreAdherente = FuncUtiles.CerosAIzq(ld.Entidad.ApeyNom, 30, " ", True)
                        reg.DetFiller = " "
                        reg.DetReferenciaEmpresa = FuncUtiles.CerosAIzq(ld.comprobante, 50, " ", True)
                        detalle = detalle & reg.DetTipoRegistro & reg.DetServicio & reg.DetPartida & reg.DetCbu & reg.DetFechaVencimiento & reg.DetImporteDebito & reg.DetIdentificacionDebito & reg.DetNombreAdherente & reg.DetFiller & reg.DetReferenciaEmpresa
                        detalle &= Environment.NewLine
                        importeTotal += Math.Round(ld.v_Importe, 2)
                    Else
                        lstLibroDiarioErrores.Add(ld)
                    End If
                    reg = Nothing
                    pb.Value += 1
                    lbl.Text = "Generando Archivo: " & CStr(Math.Round(pb.Value * 100 / pb.Maximum, 0)) & "%"
                    Application.DoEvents()
                Next
                frm.Close()
                Dim cab As New ArchivoBcoRioDirecto
                cab.CabTipoRegistro = "10"
                cab.CabFechaPresentacion = FechaHoy.Year.ToString() & FuncUtiles.CerosAIzq(FechaHoy.Month.ToString(), 2, "0", True) & FuncUtiles.CerosAIzq(FechaHoy.Day.ToString(), 2, "0", True)
                ' The count is derived as entries minus error-list size, not counted in the loop.
                ' With 120 entries and 3 without accounts, this gives "00117".
                cab.CabCantidadRegistros = FuncUtiles.CerosAIzq(CStr(lstLibroDiario.Count - lstLibroDiarioErrores.Count), 5, "0", True)
                cab.CabImporteTotal = FuncUtiles.CerosAIzq(CStr(Math.Round(importeTotal * 100, 0)).ToString(), 19, "0", True)
                Dim cabecera As String = cab.CabTipoRegistro & cab.CabFechaPresentacion & cab.CabCantidadRegistros & cab.CabImporteTotal
                cab = Nothing
                ' Every detail line ends with a newline, so the file ends with one too.
                contenido = cabecera & Environment.NewLine & detalle
                My.Computer.FileSystem.WriteAllText(sfd.FileName, contenido, False, System.Text.Encoding.ASCII)
                cantErr = lstLibroDiarioErrores.Count
                MessageBox.Show("Son " & CStr(lstLibroDiario.Count - lstLibroDiarioErrores.Count) & " registros" & vbCrLf & "Importe total: " & String.Format("{0:c}", importeTotal), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' frm is created at declaration, so Close is callable here even when the error happens
            ' before the dialog is shown.
            frm.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
