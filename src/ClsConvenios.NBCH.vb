' Builds fixed-width ASCII debit files for the NBCH agreement from the shared lstLibroDiario
' entries: one or more detail lines per entry and then one trailer line with the record count and
' total. Both functions follow the same path. They read the split-threshold parameter, ask for a
' target file and empty it, and walk the entries behind a progress form, appending lines. Then
' they append the trailer and report the result. ArchNBCHDA filters entries by client category and
' takes the collection form from a category, while ArchNBCHDA_NuevoFormato takes every entry and
' fills branch and account from the entity's stored account. Entries that fail validation are not
' written and go to the shared lstLibroDiarioErrores, which neither function clears, so earlier
' contents are reported too.
Imports modEntities
Imports modFunciones

Partial Public Class ClsConvenios
    Inherits ClsMain

    ''' <summary>
    ''' Returns the number of detail lines written, or 0 when the dialog is cancelled or any
    ''' exception is caught and shown.
    ''' </summary>
    Public Function ArchNBCHDA(ByVal vencimiento As Date, ByVal CategoriaNBCH As CategoriaNBCH, ByVal codConvenio As String) As Integer
        Try
            Dim cont As Integer
            cont = 0
            Dim Importe_Cuota_Div As Decimal
            ' Chunk size for splitting overdue instalments; it comes from a stored parameter whose
            ' default is "100".
            Importe_Cuota_Div = parametro.GetValor("IMPORTE CUOTA DIVIDIDO", "100", "Importe de la cuota cuando voy a dividir")
            If CategoriaNBCH = ClsConvenios.CategoriaNBCH.PASIVO Then
                ' For the PASIVO category the period written to every line is the month after the
                ' given due date.
                vencimiento = vencimiento.AddMonths(1)
            End If
            Dim SaveFileDialog As New SaveFileDialog
            Dim TXT As String
            Dim importeTotal As Decimal
            importeTotal = 0
            With SaveFileDialog
                .CheckPathExists = True
                .AddExtension = True
                .ValidateNames = True
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                .Title = "Archivo NBCH DA - " & CategoriaNBCH.ToString
                .Filter = "Archivos soportados|*.txt;*.txt;"
                .FileName = "RC" & codConvenio & "_" & CategoriaNBCH.ToString

                If .ShowDialog() = DialogResult.OK Then

                    ' Overwrites the chosen file with nothing so that every later WriteAllText
                    ' call, all of which append, starts from an empty file.
                    My.Computer.FileSystem.WriteAllText(.FileName, "", False, System.Text.Encoding.ASCII)
                    Dim archivoNBCH As ArchivoNBCH
                    Dim LibroFiltrado As New List(Of libro_diario)
                    If CategoriaNBCH = ClsConvenios.CategoriaNBCH.ACTIVO_PP Then
                        ' Keeps only entries whose client has a category with this exact text;
                        ' Find returns Nothing when none matches, so such entries are dropped.
                        LibroFiltrado = lstLibroDiario.Where(Function(libro) libro.Entidad.Cliente.lst_ClienteClienteCat.Find(Function(x) x.Cliente_categoria.categoria = "SECTOR PRIVADO ACTIVO") IsNot Nothing).ToList
                    ElseIf CategoriaNBCH = ClsConvenios.CategoriaNBCH.ACTIVO_AP Then
                        LibroFiltrado = lstLibroDiario.Where(Function(libro) libro.Entidad.Cliente.lst_ClienteClienteCat.Find(Function(x) x.Cliente_categoria.categoria = "ADM. PUBLICA") IsNot Nothing).ToList
                    ElseIf CategoriaNBCH = ClsConvenios.CategoriaNBCH.PASIVO Then
                        LibroFiltrado = lstLibroDiario.Where(Function(libro) libro.Entidad.Cliente.lst_ClienteClienteCat.Find(Function(x) x.Cliente_categoria.categoria = "SECTOR PRIVADO PASIVO") IsNot Nothing).ToList
                    End If
                    Dim Form As New Form
                    Dim progres As New ProgressBar
                    Dim lblpro As New Label
                    Form = FuncUtiles.FormularioProgreso(progres, lblpro)
                    progres.Maximum = LibroFiltrado.Count
                    Form.Show()
                    Dim cantError As Integer = 0
                    Try
                    For Each Libro In LibroFiltrado
                        archivoNBCH = New ArchivoNBCH
                        Dim tieneError As Boolean = False
                        ' Field order is the record layout: each value is concatenated in turn, so
                        ' reordering these lines shifts every later column. Fields not assigned
                        ' here keep whatever ArchivoNBCH holds by default.
                        TXT = codConvenio
                        TXT &= archivoNBCH.Producto
                        TXT &= archivoNBCH.Tipo_Cta_Des
                        TXT &= archivoNBCH.Suc_Des
                        TXT &= archivoNBCH.Cta_Des
                        ' Takes the description of the client's first category, which need not be
                        ' the category the filter matched; a client with no categories marks the
                        ' entry as an error.
                        If Libro.Entidad.Cliente.lst_ClienteClienteCat.Count > 0 Then
                            archivoNBCH.Forma_Rec = Libro.Entidad.Cliente.lst_ClienteClienteCat.First.Cliente_categoria.descripcion
                        Else
                            tieneError = True
                        End If
                        TXT &= archivoNBCH.Forma_Rec
                        If archivoNBCH.Forma_Rec = "PR" Then
                            archivoNBCH.Tipo_Rec = FuncUtiles.CerosAIzq("0", 6, "0", True)
                        End If
                        TXT &= archivoNBCH.Tipo_Rec
                        TXT &= archivoNBCH.NPoliza
                        ' Period is a four-digit year followed by a two-digit month, so month 3
                        ' becomes "03" after the year.
                        archivoNBCH.Periodo = vencimiento.Year.ToString.PadLeft(4, "0") & vencimiento.Month.ToString.PadLeft(2, "0")
                        TXT &= archivoNBCH.Periodo
                        TXT &= archivoNBCH.Moneda
                        archivoNBCH.NDoc = Libro.Entidad.LimpiarCuitODni(Libro.Entidad.cuil).ToString.PadLeft(15, "0")
                        TXT &= archivoNBCH.NDoc
                        ' A document that cleans down to zero produces fifteen zeros; the line is
                        ' still built, but the error flag keeps it out of the file.
                        If archivoNBCH.NDoc = FuncUtiles.CerosAIzq("0", 15, "0", True) Then
                            tieneError = True
                        End If
                        TXT &= archivoNBCH.Tipo_Mov_D
                        Dim importeDividido As Boolean = False
                        ' Splitting applies only to entries past their first instalment that have
                        ' a real last-collection date, since 1900-01-01 is treated as "none". The
                        ' last collection must also be earlier than one month before FirstDay.
                        If Libro.cuota > 1 AndAlso Libro.vUltCobro <> CDate("1900-01-01") Then
                            If Libro.vUltCobro < CDate(Me.FirstDay.AddMonths(-1)) Then
                                Dim importeTotalCuota As Decimal
                                importeTotalCuota = Libro.v_Importe
                                ' Each pass writes the shared prefix plus one chunk. With
                                ' v_Importe 250 and a threshold of 100, the chunks are 100, 100
                                ' and 50, written as cents padded to 15 digits, such as
                                ' "000000000010000". The loop stops when the remainder reaches
                                ' zero or below.
                                Do While importeTotalCuota > 0
                                    Dim TXT_Gral As String
                                    TXT_Gral = TXT
                                    If importeTotalCuota > Importe_Cuota_Div Then
                                        archivoNBCH.Importe = Math.Round(Importe_Cuota_Div * 100, 0).ToString.PadLeft(15, "0")
                                    Else
                                        archivoNBCH.Importe = Math.Round(importeTotalCuota * 100, 0).ToString.PadLeft(15, "0")
                                    End If
                                    ' Subtracts the full threshold even on the last, smaller
                                    ' chunk, which drives the remainder to zero or negative and
                                    ' ends the loop.
                                    importeTotalCuota -= Importe_Cuota_Div
                                    TXT_Gral &= archivoNBCH.Importe
                                    If tieneError = False Then
                                        My.Computer.FileSystem.WriteAllText(.FileName, TXT_Gral & System.Environment.NewLine, True, System.Text.Encoding.ASCII)
                                        cont += 1
                                    Else
                                        ' Counted per chunk, so a failing split entry adds several
                                        ' errors and is appended to the error list once per chunk.
                                        cantError += 1
                                        lstLibroDiarioErrores.Add(Libro)
                                    End If
                                Loop
                                If tieneError = False Then
                                    ' The total grows once per entry by the whole amount, not per
                                    ' chunk, so it equals the sum of the written chunks after
                                    ' rounding.
                                    importeTotal += Math.Round(Libro.v_Importe, 2)
                                End If
                                importeDividido = True
                            End If
                        End If
                        If importeDividido = False Then
                            ' Amount in cents: 12.345 rounds to 1234 (Math.Round on Decimal rounds
                            ' half to even), then is padded to 15 digits.
                            archivoNBCH.Importe = Math.Round(Libro.v_Importe * 100, 0).ToString.PadLeft(15, "0")
                            TXT &= archivoNBCH.Importe

                            If tieneError = False Then
                                TXT &= System.Environment.NewLine
                                My.Computer.FileSystem.WriteAllText(.FileName, TXT, True, System.Text.Encoding.ASCII)
                                cont += 1
                                importeTotal += Math.Round(Libro.v_Importe, 2)
                            Else
                                cantError += 1
                                lstLibroDiarioErrores.Add(Libro)
                            End If
                        End If

                        ' Lets the progress form repaint during the loop, which otherwise runs on
                        ' the UI thread.
                        Application.DoEvents()
                        progres.Value += 1
                        ' "/" on integers yields a Double here. With 3 of 8 done, 37.5 rounds to
                        ' 38.
                        lblpro.Text = "Generando Archivo: " & Math.Round(((progres.Value * 100) / progres.Maximum), 0) & "%"
                        Application.DoEvents()
                    Next
                    Finally
                    ' Closes the progress form even when writing throws; the exception then
                    ' reaches the outer Catch, leaving a partly written file and a return of 0.
                    Form.Close()
                    End Try
                    archivoNBCH = New ArchivoNBCH
                    ' The trailer is written only when at least one detail line was, so a run with
                    ' no valid entries leaves an empty file.
                    If cont > 0 Then
                        TXT = codConvenio
                        TXT &= archivoNBCH.Producto
                        ' Blank padding of two spaces for this field in the trailer, in place of
                        ' the detail value.
                        archivoNBCH.Tipo_Cta_Des = FuncUtiles.CerosAIzq("", 2, " ", True)
                        TXT &= archivoNBCH.Tipo_Cta_Des
                        TXT &= archivoNBCH.Suc_Des : TXT &= archivoNBCH.Cta_Des
                        archivoNBCH.Forma_Rec = FuncUtiles.CerosAIzq("", 2, " ", True)
                        TXT &= archivoNBCH.Forma_Rec
                        archivoNBCH.Tipo_Rec = FuncUtiles.CerosAIzq("0", 6, "0", True)
                        TXT &= archivoNBCH.Tipo_Rec
                        ' In the trailer, the policy field carries the detail-line count padded to
                        ' 7 digits, such as 42 becoming "0000042".
                        archivoNBCH.NPoliza = cont.ToString.PadLeft(7, "0")
                        TXT &= archivoNBCH.NPoliza
                        archivoNBCH.Periodo = vencimiento.Year.ToString.PadLeft(4, "0") & vencimiento.Month.ToString.PadLeft(2, "0")
                        TXT &= archivoNBCH.Periodo
                        archivoNBCH.Moneda = "0".ToString.PadLeft(3, "0")
                        TXT &= archivoNBCH.Moneda
                        TXT &= archivoNBCH.NDoc
                        TXT &= archivoNBCH.Tipo_Mov_T
                        ' Trailer amount is the accumulated total in cents; a total of 1500.50
                        ' becomes "000000000150050".
                        archivoNBCH.Importe = Math.Round(importeTotal * 100, 0).ToString.PadLeft(15, "0")
                        TXT &= archivoNBCH.Importe
                        ' No line break is appended after the trailer, so the file ends on it.
                        My.Computer.FileSystem.WriteAllText(.FileName, TXT, True, System.Text.Encoding.ASCII)
                    End If
                    Dim TextoError As String = vbCr & vbLf & "Se encontraron inconsistencias para los siguientes Clientes: "
                    For Each cliente In lstLibroDiarioErrores
                        TextoError &= vbCr & vbLf & cliente.Entidad.nro_documento
                    Next
                    ' IIf evaluates both branches; the error text is appended only when the list
                    ' has items, listing each entry's document number.
                    MessageBox.Show(("Archivo NBCH DA - " & CategoriaNBCH.ToString & vbCr & vbLf & "Son " & cont & " registros" & vbCr & vbLf & "Importe total: " & String.Format("{0:c}", importeTotal)) & IIf(lstLibroDiarioErrores.Count > 0, TextoError, ""), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return cont
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Reached on cancel or after a caught exception.
        Return 0
    End Function
    ''' <summary>
    ''' Same record and trailer layout as ArchNBCHDA, but every entry is included and the period is
    ''' not shifted for PASIVO. Collection form and type are fixed, and branch and account come from
    ''' the entity's stored account. Clients lacking that account are added to the caller's
    ''' lstClienteSinCBU instead of the error list.
    ''' </summary>
    Public Function ArchNBCHDA_NuevoFormato(ByVal vencimiento As Date, ByVal CategoriaNBCH As CategoriaNBCH,
                                            ByVal codConvenio As String, ByRef lstClienteSinCBU As List(Of cliente)) As Integer
        Try
            Dim cont As Integer
            cont = 0
            Dim Importe_Cuota_Div As Decimal
            ' Same split threshold parameter and default as in ArchNBCHDA.
            Importe_Cuota_Div = parametro.GetValor("IMPORTE CUOTA DIVIDIDO", "100", "Importe de la cuota cuando voy a dividir")
            Dim SaveFileDialog As New SaveFileDialog
            Dim TXT As String
            Dim importeTotal As Decimal
            importeTotal = 0
            With SaveFileDialog
                .CheckPathExists = True
                .AddExtension = True
                .ValidateNames = True
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                .Title = "Archivo NBCH DA - " & CategoriaNBCH.ToString
                .Filter = "Archivos soportados|*.txt;*.txt;"
                .FileName = "RC" & codConvenio & "_" & CategoriaNBCH.ToString

                If .ShowDialog() = DialogResult.OK Then

                    My.Computer.FileSystem.WriteAllText(.FileName, "", False, System.Text.Encoding.ASCII)
                    Dim archivoNBCH As ArchivoNBCH
                    Dim LibroFiltrado As New List(Of libro_diario)
                    ' No category filter here: the list variable refers to the whole shared list.
                    LibroFiltrado = lstLibroDiario

                    Dim Form As New Form
                    Dim progres As New ProgressBar
                    Dim lblpro As New Label
                    Form = FuncUtiles.FormularioProgreso(progres, lblpro)
                    progres.Maximum = LibroFiltrado.Count
                    Form.Show()
                    Dim cantError As Integer = 0
                    Try
                    For Each Libro In LibroFiltrado
                        archivoNBCH = New ArchivoNBCH
                        Dim tieneError As Boolean = False
                        Dim bloquearDetallada As Boolean = False
                        TXT = codConvenio
                        TXT &= archivoNBCH.Producto
                        TXT &= archivoNBCH.Tipo_Cta_Des
                        ' Collection form is fixed at "SC" with type "999999" for every detail
                        ' line.
                        archivoNBCH.Forma_Rec = "SC"
                        If archivoNBCH.Forma_Rec = "SC" Then
                            archivoNBCH.Tipo_Rec = "999999"
                            ' Picks the first entity account whose v_cbuBanco equals 311; one with
                            ' id 0 or below counts as missing.
                            Dim entCuenta As entidad_cuenta = Libro.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = 311)
                            If entCuenta IsNot Nothing AndAlso entCuenta.id > 0 Then
                                ' Branch is padded to 5 characters and account cut to its last 11
                                ' characters, then padded to 11, so a shorter account number is
                                ' kept whole and filled with zeros.
                                archivoNBCH.Suc_Des = FuncUtiles.CerosAIzq(entCuenta.v_cbuSucursal, 5, "0", True)
                                archivoNBCH.Cta_Des = FuncUtiles.CerosAIzq(Right(entCuenta.v_cbuCuenta, 11), 11, "0", True)
                            Else
                                ' A client is added once per failing entry, so a client with
                                ' several entries can appear more than once. bloquearDetallada
                                ' keeps these entries out of lstLibroDiarioErrores.
                                lstClienteSinCBU.Add(Libro.Entidad.Cliente)
                                tieneError = True
                                bloquearDetallada = True
                            End If
                        End If
                        TXT &= archivoNBCH.Suc_Des
                        TXT &= archivoNBCH.Cta_Des
                        TXT &= archivoNBCH.Forma_Rec
                        TXT &= archivoNBCH.Tipo_Rec
                        TXT &= archivoNBCH.NPoliza
                        archivoNBCH.Periodo = vencimiento.Year.ToString.PadLeft(4, "0") & vencimiento.Month.ToString.PadLeft(2, "0")
                        TXT &= archivoNBCH.Periodo
                        TXT &= archivoNBCH.Moneda
                        archivoNBCH.NDoc = Libro.Entidad.LimpiarCuitODni(Libro.Entidad.cuil).ToString.PadLeft(15, "0")
                        TXT &= archivoNBCH.NDoc
                        If archivoNBCH.NDoc = FuncUtiles.CerosAIzq("0", 15, "0", True) Then
                            tieneError = True
                        End If
                        TXT &= archivoNBCH.Tipo_Mov_D
                        Dim importeDividido As Boolean = False
                        ' Same overdue split rule and chunking as in ArchNBCHDA; see the worked
                        ' example there.
                        If Libro.cuota > 1 AndAlso Libro.vUltCobro <> CDate("1900-01-01") Then
                            If Libro.vUltCobro < CDate(Me.FirstDay.AddMonths(-1)) Then
                                Dim importeTotalCuota As Decimal
                                importeTotalCuota = Libro.v_Importe
                                Do While importeTotalCuota > 0
                                    Dim TXT_Gral As String
                                    TXT_Gral = TXT
                                    If importeTotalCuota > Importe_Cuota_Div Then
                                        archivoNBCH.Importe = Math.Round(Importe_Cuota_Div * 100, 0).ToString.PadLeft(15, "0")
                                    Else
                                        archivoNBCH.Importe = Math.Round(importeTotalCuota * 100, 0).ToString.PadLeft(15, "0")
                                    End If
                                    importeTotalCuota -= Importe_Cuota_Div
                                    TXT_Gral &= archivoNBCH.Importe
                                    If tieneError = False Then
                                        My.Computer.FileSystem.WriteAllText(.FileName, TXT_Gral & System.Environment.NewLine, True, System.Text.Encoding.ASCII)
                                        cont += 1
                                    Else
                                        cantError += 1
                                        ' Entries failing only for a missing account are counted
                                        ' in cantError but not listed as inconsistencies.
                                        If bloquearDetallada = False Then lstLibroDiarioErrores.Add(Libro)
                                    End If
                                Loop
                                If tieneError = False Then
                                    importeTotal += Math.Round(Libro.v_Importe, 2)
                                End If
                                importeDividido = True
                            End If
                        End If
                        If importeDividido = False Then
                            archivoNBCH.Importe = Math.Round(Libro.v_Importe * 100, 0).ToString.PadLeft(15, "0")
                            TXT &= archivoNBCH.Importe

                            If tieneError = False Then
                                TXT &= System.Environment.NewLine
                                My.Computer.FileSystem.WriteAllText(.FileName, TXT, True, System.Text.Encoding.ASCII)
                                cont += 1
                                importeTotal += Math.Round(Libro.v_Importe, 2)
                            Else
                                cantError += 1
                                If bloquearDetallada = False Then lstLibroDiarioErrores.Add(Libro)
                            End If
                        End If

                        Application.DoEvents()
                        progres.Value += 1
                        lblpro.Text = "Generando Archivo: " & Math.Round(((progres.Value * 100) / progres.Maximum), 0) & "%"
                        Application.DoEvents()
                    Next
                    Finally
                    Form.Close()
                    End Try
                    archivoNBCH = New ArchivoNBCH
                    If cont > 0 Then
                        TXT = codConvenio
                        TXT &= archivoNBCH.Producto
                        archivoNBCH.Tipo_Cta_Des = FuncUtiles.CerosAIzq("", 2, " ", True)
                        TXT &= archivoNBCH.Tipo_Cta_Des
                        TXT &= archivoNBCH.Suc_Des : TXT &= archivoNBCH.Cta_Des
                        archivoNBCH.Forma_Rec = FuncUtiles.CerosAIzq("", 2, " ", True)
                        TXT &= archivoNBCH.Forma_Rec
                        archivoNBCH.Tipo_Rec = FuncUtiles.CerosAIzq("0", 6, "0", True)
                        TXT &= archivoNBCH.Tipo_Rec
                        archivoNBCH.NPoliza = cont.ToString.PadLeft(7, "0")
                        TXT &= archivoNBCH.NPoliza
                        archivoNBCH.Periodo = vencimiento.Year.ToString.PadLeft(4, "0") & vencimiento.Month.ToString.PadLeft(2, "0")
                        TXT &= archivoNBCH.Periodo
                        archivoNBCH.Moneda = "0".ToString.PadLeft(3, "0")
                        TXT &= archivoNBCH.Moneda
                        TXT &= archivoNBCH.NDoc
                        TXT &= archivoNBCH.Tipo_Mov_T
                        archivoNBCH.Importe = Math.Round(importeTotal * 100, 0).ToString.PadLeft(15, "0")
                        TXT &= archivoNBCH.Importe
                        My.Computer.FileSystem.WriteAllText(.FileName, TXT, True, System.Text.Encoding.ASCII)
                    End If
                    ' Unlike ArchNBCHDA, the summary shows no client list; inconsistencies are
                    ' reported separately below.
                    MessageBox.Show(("Archivo NBCH DA - " & CategoriaNBCH.ToString & vbCr & vbLf & "Son " & cont & " registros" & vbCr & vbLf & "Importe total: " & String.Format("{0:c}", importeTotal)), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    If lstLibroDiarioErrores.Any Then
                        Dim cadenaAMostrar As String = String.Format("Se encontraron inconsistencias para {0} clientes", lstLibroDiarioErrores.Count)
                        For Each cliente In lstLibroDiarioErrores
                            cadenaAMostrar &= ControlChars.NewLine & cliente.Entidad.nro_documento
                        Next
                        ' Fewer than 10 entries are shown in a dialog; with 10 or more, the list
                        ' is written to a desktop text file.
                        If lstLibroDiarioErrores.Count < 10 Then
                            MessageBox.Show(cadenaAMostrar, "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            Dim ruta As String = My.Computer.FileSystem.SpecialDirectories.Desktop
                            ' The file name starts with the session date as day-month-year, so a
                            ' second run on the same day targets the same name.
                            Dim archivo As String = String.Format("{0}arch-NBCH-inconsistencia-clientes", ClsVariablesSesion.Instancia.FechaHora.ToString("dd-MM-yyyy"))
                            FuncUtiles.CrearArchivoTxt(False, "", ruta, String.Format("{0} {1}", cadenaAMostrar, vbNewLine), archivo, ".txt", Nothing, False, True, "")
                            MessageBox.Show(String.Format("Se encontraron inconsistencias para {0} clientes. Se generó en el escritorio un archivo con el listado de DNI de los clientes", lstLibroDiarioErrores.Count), "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                    ' Returns the detail-line count; clients without an account reach the caller
                    ' only through lstClienteSinCBU.
                    Return cont
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Reached on cancel or after a caught exception.
        Return 0
    End Function
End Class
