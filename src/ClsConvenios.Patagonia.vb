' Builds fixed-width ASCII debit files for two banks from the class's lstLibroDiario entries, each
' with a header line, one or more lines per entry and a footer with the count and total in cents.
' Each of the two public file routines asks for a destination with a SaveFileDialog, shows a
' progress form that is refreshed with Application.DoEvents, and puts entries it cannot use into
' lstLibroDiarioErrores, whose count is returned through cantErr. The Patagonia routine only picks
' the path. EscribirArchivoBcoPatagonia does the writing, using CuentaDebitoBcoPatagonia to
' validate accounts, and returns a ResultadoArchivoLote that the caller turns into the error list
' and summary message.
Imports System.Text

Imports modEntities
Imports modFunciones
Imports modPermisos


Partial Public Class ClsConvenios
    Inherits ClsMain

    Public Sub ArchBcoNacionInteligente(fechaVencimiento As Date, ByRef cantErr As Integer, nroSecuencia As String)
        Dim fBarraDeProgreso As New Form
        Dim pgbBarra As New ProgressBar
        Dim lblMensaje As New Label

        Dim linea As String
        Dim Importe_Total As Decimal

        ' The sequence is padded to two characters here because it is appended straight after the
        ' two-digit month to form the header's Esec1 field.
        nroSecuencia = FuncUtiles.CerosAIzq(nroSecuencia, 2, "0")

        Try
            Dim saveFileDialog = New SaveFileDialog()
            Importe_Total = 0

            With saveFileDialog
                .CheckPathExists = True
                .AddExtension = True
                .ValidateNames = True
                .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                .Title = "Archivo Banco Nacion Inteligente"
                .Filter = "Archivos soportados|*.txt;*.txt;"
                ' The suggested name depends on the current culture's short date pattern, since
                ' only slashes are removed from it.
                .FileName = "BcoNacInt" & fechaVencimiento.ToShortDateString.Replace("/", "")

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    fBarraDeProgreso = FormularioProgreso(pgbBarra, lblMensaje)
                    ' Each entry advances the bar once at the end of its loop pass, so it finishes
                    ' exactly at Maximum.
                    pgbBarra.Maximum = lstLibroDiario.Count
                    fBarraDeProgreso.Show()

                    With New ArchivoBcoNacionInteligente
                        'Encabezado
                        .EtipoRegistro = "1"
                        .Ecasa1 = "1630"
                        .Eproducto1 = "10"
                        .Ecuenta1 = "0000000000"
                        .Emoneda = "P"
                        .Eid1 = "E"
                        .Esec1 = FuncUtiles.CerosAIzq(fechaVencimiento.Month.ToString, 2, "0")
                        .Esec1 += nroSecuencia

                        .Efechatop1 = FuncUtiles.CerosAIzq(fechaVencimiento.Year.ToString(), 4, "0") & _
                            FuncUtiles.CerosAIzq(fechaVencimiento.Month.ToString(), 2, "0") & _
                            FuncUtiles.CerosAIzq(fechaVencimiento.Day.ToString, 2, "0")
                        .Ebna1 = "REE"
                        .EFiller = FuncUtiles.CerosAIzq("", 94, " ")

                        ' The header fields are joined in a fixed order with no separators, so
                        ' each field's width comes only from how it was padded above.
                        linea = .EtipoRegistro & .Ecasa1 & .Eproducto1 & .Ecuenta1 & .Emoneda & .Eid1 & .Esec1 & .Efechatop1 & .Ebna1 & .EFiller
                        linea += Environment.NewLine
                    End With

                    For Each [Lib] As libro_diario In lstLibroDiario
                        With New ArchivoBcoNacionInteligente()
                            'cuerpo
                            If [Lib].Entidad.lstEntidadCuenta.Count > 0 Then
                                Dim ctaPrincipal As New entidad_cuenta

                                ' With a single account, that account is used; otherwise the first
                                ' account whose v_cbuBanco is "011" is preferred, falling back to
                                ' the first account in the list.
                                If [Lib].Entidad.lstEntidadCuenta.Count = 1 Then
                                    ctaPrincipal = [Lib].Entidad.lstEntidadCuenta.First
                                Else
                                    If Not [Lib].Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011") Is Nothing Then
                                        ctaPrincipal = [Lib].Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011")
                                    Else
                                        ctaPrincipal = [Lib].Entidad.lstEntidadCuenta.First
                                    End If
                                End If

                                .Ctiporeg2 = "2"
                                .Csubctacl2 = FuncUtiles.CerosAIzq(ctaPrincipal.v_cbuSucursal, 4, "0")

                                ' Only the exact text "CUENTA CORRIENTE" maps to CC; any other
                                ' type, including an empty one, is written as CA.
                                If ctaPrincipal.tipo = "CUENTA CORRIENTE" Then
                                    .Csistctacl2 = "CC"
                                Else
                                    .Csistctacl2 = "CA"
                                End If
                                .Cctacl2 = FuncUtiles.CerosAIzq(ctaPrincipal.v_cbuCuentaNro, 11, "0")


                                ' The amount is written in cents, rounded, and padded to 15
                                ' digits, e.g. 123.456 becomes 12345.6, which rounds to 12346.
                                .Cimporte2 = FuncUtiles.CerosAIzq((Math.Round([Lib].v_Importe * 100, 0).ToString()), 15, "0")
                                ' The due date, status and rejection description are sent
                                ' zero-filled or blank for every body line.
                                .Cfechavto2 = FuncUtiles.CerosAIzq("", 8, "0")
                                .Cestado2 = "0"
                                .Cdescrech2 = FuncUtiles.CerosAIzq("", 30, " ")
                                .Cconcdeb2NroFactura = FuncUtiles.CerosAIzq([Lib].Proceso.Factura.id, 10, "0")
                                .CFiller = FuncUtiles.CerosAIzq("", 46, " ")

                                linea += .Ctiporeg2 & .Csubctacl2 & .Csistctacl2 & .Cctacl2 & _
                                      .Cimporte2 & .Cfechavto2 & .Cestado2 & .Cdescrech2 & .Cconcdeb2NroFactura & _
                                      .CFiller
                                linea += Environment.NewLine

                                ' The running total adds each amount rounded to two decimals, so
                                ' 123.456 adds 123.46, which matches the 12346 cents written on
                                ' the line.
                                Importe_Total += Math.Round([Lib].v_Importe, 2)
                            Else
                                ' Entities with no accounts produce no line and are only recorded
                                ' as errors, but they still advance the progress bar below.
                                lstLibroDiarioErrores.Add([Lib])
                            End If

                            pgbBarra.Value += 1
                            lblMensaje.Text = "Generando Archivo: " & Math.Round(pgbBarra.Value * 100 / pgbBarra.Maximum, 0) & "%"
                            ' DoEvents lets the progress form repaint while this loop runs on the
                            ' UI thread.
                            Application.DoEvents()
                        End With
                    Next

                    fBarraDeProgreso.Close()

                    ' The footer and the file are written only if at least one line was produced;
                    ' the comparison uses the whole error list, which this method appends to but
                    ' never clears.
                    If lstLibroDiario.Count > lstLibroDiarioErrores.Count Then
                        'pie
                        With New ArchivoBcoNacionInteligente
                            .Ptiporeg3 = "3"
                            .Ptotdeb3 = FuncUtiles.CerosAIzq((Math.Round(Importe_Total * 100, 0).ToString()), 15, "0")
                            .Pcantregd3 = FuncUtiles.CerosAIzq(lstLibroDiario.Count - lstLibroDiarioErrores.Count, 6, "0")
                            .ptotdebbna3 = FuncUtiles.CerosAIzq("", 15, "0")
                            .Pcantregbna3 = FuncUtiles.CerosAIzq("", 6, "0")
                            .PFiller = FuncUtiles.CerosAIzq("", 85, " ")

                            linea += .Ptiporeg3 & .Ptotdeb3 & .Pcantregd3 & .ptotdebbna3 & .Pcantregbna3 & .PFiller
                        End With


                        ' FileName here belongs to the dialog from the outer With; the file is
                        ' overwritten, and ASCII encoding turns any non-ASCII character into a
                        ' question mark.
                        My.Computer.FileSystem.WriteAllText(.FileName, linea, False, Encoding.ASCII)
                    End If

                    cantErr = lstLibroDiarioErrores.Count

                    MessageBox.Show("Son " & lstLibroDiario.Count - lstLibroDiarioErrores.Count & " registros" & vbNewLine & "Importe total: " & String.Format("{0:c}", Importe_Total), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End With
        Catch ex As Exception
            ' On any exception the progress form is closed and the message shown, and no file is
            ' written unless the failure came after WriteAllText.
            fBarraDeProgreso.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Public Sub ArchivoBcoPatagonia(fechaVto As Date, ByRef cantErr As Integer, nroSecuencia As Integer)
        ' A sequence of 0 is treated as 1, so the file name never carries 0.
        If nroSecuencia = 0 Then nroSecuencia = 1

        Try
            Dim saveFileDialog = New SaveFileDialog()

            With saveFileDialog
                .CheckPathExists = True
                .AddExtension = True
                .ValidateNames = True
                .OverwritePrompt = True
                .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                .Title = "Archivo Banco Patagonia                        "
                ' The suggested name uses today's date from ClsMain.FechaHoy, not the due date.
                .FileName = NombreArchivoBcoPatagonia(ClsMain.FechaHoy, nroSecuencia)

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim resultado = EscribirArchivoBcoPatagonia(lstLibroDiario, fechaVto, .FileName)
                    ' Rejected entries are added to the shared error list, so cantErr also counts
                    ' any errors already there.
                    lstLibroDiarioErrores.AddRange(resultado.lstErrores)

                    cantErr = lstLibroDiarioErrores.Count

                    ' CantidadLineas counts written lines, which can exceed the number of entries
                    ' when amounts are split.
                    MessageBox.Show("Son " & resultado.CantidadLineas & " registros" & vbNewLine & "Importe total: " & String.Format("{0:c}",
                    resultado.Total), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds "ORI" followed by the day and month padded with "0" to two characters, then the
    ''' unpadded sequence, a dot and OrigenComercial, e.g. 7 March with sequence 12 gives ORI070312
    ''' before the dot.
    ''' </summary>
    Public Shared Function NombreArchivoBcoPatagonia(fechaPresentacion As Date, nroSecuencia As Integer) As String
        Dim datosArchivo As New ArchivoBcoPatagonia
        Return "ORI" & CerosAIzq(fechaPresentacion.Day, 2, "0", True) & CerosAIzq(fechaPresentacion.Month, 2, "0", True) &
            nroSecuencia & "." & datosArchivo.OrigenComercial
    End Function

    ''' <summary>
    ''' Only the entity's first account is considered, and Nothing is returned when there are no
    ''' accounts or its CBU is not exactly 22 digits; callers treat Nothing as a rejected entry.
    ''' </summary>
    Public Shared Function CuentaDebitoBcoPatagonia(l As libro_diario) As entidad_cuenta
        If l.Entidad.lstEntidadCuenta.Count = 0 Then
            Return Nothing
        End If

        Dim cuenta As entidad_cuenta = l.Entidad.lstEntidadCuenta.First
        If cuenta.cbu Is Nothing OrElse cuenta.cbu.Length <> 22 OrElse Not cuenta.cbu.All(Function(c) Char.IsDigit(c)) Then
            Return Nothing
        End If

        Return cuenta
    End Function

    ''' <summary>
    ''' Writes the whole Patagonia file from lstRegistros to rutaArchivo; an entry found in
    ''' fechasPorRegistro gets its own due date instead of fechaVto.
    ''' </summary>
    Public Function EscribirArchivoBcoPatagonia(lstRegistros As List(Of libro_diario), fechaVto As Date, rutaArchivo As String,
        Optional fechasPorRegistro As Dictionary(Of libro_diario, Date) = Nothing) As ResultadoArchivoLote

        Dim resultado As New ResultadoArchivoLote With {.RutaArchivo = rutaArchivo}

        Dim fBarraDeProgreso As Form = Nothing
        Dim pgbBarra As New ProgressBar
        Dim lblMensaje As New Label

        Dim archivo As New StringBuilder

        ' The per-line ceiling comes from a stored parameter that defaults to "200", and amounts
        ' above it are split across several lines.
        Dim importeMaximoPorCaso As Decimal = parametro.GetValor("PATAGONIA IMPORTE CUOTA DIVIDIDO", "200", "Importe de la cuota cuando voy a dividir para el convenio patagonia")

        Try
            fBarraDeProgreso = FormularioProgreso(pgbBarra, lblMensaje)
            pgbBarra.Maximum = Math.Max(lstRegistros.Count, 1)
            fBarraDeProgreso.Show()

            ' One instance is reused for the header, every body line and the footer, so each
            ' entry's fields overwrite the previous entry's values.
            Dim datosArchivo As New ArchivoBcoPatagonia
            With datosArchivo
                .fechaPresentacionDate = ClsMain.FechaHoy
                .cuitEmpresa = ClsVariablesSesion.Instancia.Empresa.cuit


                'se escribe el encabezado
                archivo.Append(.tipoNovedadEncabezado & .cuitEmpresa & .productoPrestacion & .OrigenComercial & .fechaPresentacion & _
                                 CerosAIzq("", 12, " ") & .razonSocial & CerosAIzq("", 120, " "))
                archivo.Append(Environment.NewLine)
            End With

            For Each [Lib] As libro_diario In lstRegistros
                Dim cuenta = CuentaDebitoBcoPatagonia([Lib])
                If cuenta Is Nothing Then
                    resultado.lstErrores.Add([Lib])
                Else
                    With datosArchivo
                        .cbuCliente = cuenta
                        .cuitCliente = [Lib].Entidad.cuitOdni

                        .identificadorClientePagador_EntidadID = CerosAIzq([Lib].Entidad.id, 8, "0")


                        If Not fechasPorRegistro Is Nothing AndAlso fechasPorRegistro.ContainsKey([Lib]) Then
                            .FechaVtoDate = fechasPorRegistro([Lib])
                        Else
                            .FechaVtoDate = fechaVto
                        End If

                        ' Splitting example with a ceiling of 200: an amount of 450 writes lines
                        ' of 200, 200 and 50 with suffixes 01-, 02- and 03-, then the pending
                        ' amount becomes -150 and the loop stops. An amount of zero or less writes
                        ' no line but is still counted below.
                        Dim importePendiente = [Lib].v_Importe
                        Dim proximaCuota = 1
                        Dim sufijoFacturaId As String = ""
                        While importePendiente > 0
                            'se calcula el importe de este caso
                            If importePendiente > importeMaximoPorCaso Then
                                .importeDecimal = Math.Round(importeMaximoPorCaso, 2)
                            Else
                                .importeDecimal = Math.Round(importePendiente, 2)
                            End If
                            sufijoFacturaId = CerosAIzq(proximaCuota, 2, "0") & "-"

                            .referenciaDebito_FacturaId = sufijoFacturaId & [Lib].Proceso.Factura.id


                            'escribo este caso
                            archivo.Append(.tipoNovedadCuerpo & .cuitCliente & .cbuCliente.cbu & .identificadorClientePagador_EntidadID &
                            .fechaVto & .productoPrestacion & RellenarBlanco("", 15, True) & .referenciaDebito_FacturaId &
                            .importe & .tipoMoneda & RellenarBlanco("", 74, True) & .cuitEmpresa)
                            archivo.Append(Environment.NewLine)

                            importePendiente -= importeMaximoPorCaso
                            proximaCuota += 1

                            'se lleva el conteo de casos
                            resultado.CantidadLineas += 1
                        End While

                    End With


                    resultado.lstRegistros.Add([Lib])
                    ' The total adds each entry once at its full rounded amount, not the rounded
                    ' pieces, and the footer uses this total in cents.
                    resultado.Total += Math.Round([Lib].v_Importe, 2)
                End If


                pgbBarra.Value = Math.Min(pgbBarra.Value + 1, pgbBarra.Maximum)
                lblMensaje.Text = "Generando Archivo: " & Math.Round(pgbBarra.Value * 100 / pgbBarra.Maximum, 0) & "%"
                Application.DoEvents()
            Next
            'se cierra la barra de progreso
            FuncUtiles.CerrarBarraDeProgreso(fBarraDeProgreso)
            ' Clearing the variable means the Finally block gets Nothing instead of the form that
            ' was just closed.
            fBarraDeProgreso = Nothing

            Application.DoEvents()


            ' The footer and file are written only if at least one entry was accepted; otherwise
            ' ArchivoEscrito is not set and nothing is created.
            If resultado.lstRegistros.Count > 0 Then
                'pie
                With datosArchivo
                    .cantidadCasos = CerosAIzq(resultado.CantidadLineas, 7, "0")
                    .importeCasos = CerosAIzq((Math.Round(resultado.Total * 100, 0).ToString()), 15, "0")
                    ' The footer has no trailing newline, and its 177 blanks pad the line to the
                    ' fixed record width.
                    archivo.Append(.tipoNovedadPie & .cantidadCasos & .importeCasos & RellenarBlanco("", 177, True))
                End With


                My.Computer.FileSystem.WriteAllText(rutaArchivo, archivo.ToString(), False, Encoding.ASCII)
                resultado.ArchivoEscrito = True
            End If
        Finally
            ' Closes the progress form if an exception escapes the loop; the exception itself goes
            ' up to the caller, which in ArchivoBcoPatagonia shows its message.
            FuncUtiles.CerrarBarraDeProgreso(fBarraDeProgreso)
        End Try

        Return resultado
    End Function
    ''' <summary>
    ''' Pads with spaces via CerosAIzq and passes izq through; it has no declared return type, so it
    ''' returns Object.
    ''' </summary>
    Private Function RellenarBlanco(valor As String, cantidad As Integer, izq As Boolean)
        Return CerosAIzq(valor, cantidad, " ", izq)
    End Function

End Class
