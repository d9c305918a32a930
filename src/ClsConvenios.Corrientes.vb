' Builds the Banco Corrientes direct-debit text files from the entries in lstLibroDiario. Each
' debit becomes one fixed-width ASCII line, and each file ends with a totals line. ArchBancoCtesDA
' asks for a target file and splits the entries over several files when their total passes a
' configured limit. For each entry it concatenates the ArchivoBcoCtes fields, and
' CuerpoCamposDespuesImporte appends the fields that follow the amount. Entries with no bank
' account are not written and go to lstLibroDiarioErrores instead. Later installments can be
' broken into several lines of a fixed amount, and a progress window runs until a summary message
' is shown.
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types
Imports MySql.Data

Partial Public Class ClsConvenios
    Inherits modEntities.ClsMain

#Region "Metodos para informes"
    ''' <summary>
    ''' Returns the number of detail lines written across all files and sets cantErr to the number
    ''' of rejected lines. Returns 0 when the dialog is cancelled or an exception is caught.
    ''' msjError is only set when the CUIT check fails.
    ''' </summary>
    Public Function ArchBancoCtesDA(vencimiento As Date, ByRef cantErr As Integer, ByRef msjError As String) As Integer
        Dim linea As String
        ' The limit comes back as a string, defaulting to "99000000", and is used for splitting
        ' only when IsNumeric accepts it.
        Dim limiteImporte As String = modEntities.parametro.GetValor("LIMIT ARCHIVO BCO CTES", "99000000", "Importe en millones limite para el banco de Corrientes")
        ' This grand total of all entries drives the split and is also the figure shown in the
        ' final message, even when some entries end up rejected.
        Dim TotalImporte As Decimal = lstLibroDiario.Sum(Function(l) l.v_Importe)
        Dim f As Form = Nothing
        Try
            Dim sf As New SaveFileDialog
            sf.CheckPathExists = True
            sf.AddExtension = True
            sf.ValidateNames = True
            sf.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            sf.Title = "Archivo Banco Corrientes DA"
            sf.Filter = "Archivos soportados|*.txt;*.txt;"
            sf.FileName = "EO054 Comercial Ejemplo"

            'si Aceptaron en el ShowDialog 
            If (sf.ShowDialog = DialogResult.OK) Then
                'verifico cantidad de archivos a dividir
                Dim cantArchivos As Integer = 1
                ' Example: a total of 250,000,000 against a limit of 99,000,000 gives 2.52, which
                ' rounds up to 3 files.
                If IsNumeric(limiteImporte) AndAlso TotalImporte > limiteImporte Then
                    cantArchivos = Math.Ceiling(TotalImporte / limiteImporte)
                End If
                'verifico montos minimos
                Dim ImporteCuota As Decimal = modEntities.parametro.GetValor("IMPORTE CUOTA DIVIDIDO", "100", "Importe de la cuota cuando voy a dividir")
                ' Both parameters are read as strings with defaults "100" and "3" and converted
                ' implicitly to Decimal and Integer.
                Dim MesesUltCobro As Integer = modEntities.parametro.GetValor("MESES ULTIMO COBRO", "3", "Cantidad de meses que miro para calcular si debo dividir la cuota")

                f = New Form
                Dim pb As New ProgressBar
                Dim lblPB As New Label
                f = modFunciones.FuncUtiles.FormularioProgreso(pb, lblPB)
                ' The maximum is the count of all entries, and pb.Value advances once per entry in
                ' every file, so it reaches the maximum at the end of the last file.
                pb.Maximum = lstLibroDiario.Count
                f.Show()
                Dim DebExitosos As Integer = 0
                Dim DebConError As Integer = 0
                'creo listas par dividir los registros
                Dim ListaList As New List(Of List(Of modEntities.libro_diario))
                ' A single file takes a copy of every entry in its original order.
                If cantArchivos = 1 Then
                    ListaList.Add(lstLibroDiario.ToList)
                Else
                    For i As Integer = 1 To cantArchivos
                        ListaList.Add(New List(Of modEntities.libro_diario))
                    Next
                    'preparo lista para verificar los importes 
                    Dim lstImporte As New List(Of Decimal)
                    For i As Integer = 1 To cantArchivos
                        lstImporte.Add(0)
                    Next
                    ' Largest amounts go first, each to the file whose running total is lowest. On
                    ' a tie the first such file wins, which keeps the file totals close.
                    Dim lstOrd As List(Of modEntities.libro_diario) = lstLibroDiario.OrderByDescending(Function(l) l.v_Importe).ToList
                    For Each [lib] As modEntities.libro_diario In lstOrd
                        ' Example with two files and amounts 50, 40, 30, 20: 50 goes to file 1, 40
                        ' and 30 go to file 2, and 20 goes to file 1, giving totals of 70 and 70.
                        Dim p As Integer = lstImporte.IndexOf(lstImporte.Min)
                        ListaList.Item(p).Add([lib])
                        lstImporte(p) += [lib].v_Importe
                    Next
                End If

                For k As Integer = 0 To ListaList.Count - 1
                    Dim lst As List(Of modEntities.libro_diario) = ListaList.Item(k)
                    Dim nomArch As String
                    If cantArchivos > 1 Then
                        ' Parts get a 1-based index before the extension, so "EO054 Comercial
                        ' Ejemplo.txt" becomes "EO054 Comercial Ejemplo_2.txt" for the second
                        ' file. Each file is emptied first and then appended to line by line.
                        nomArch = sf.FileName.Replace(".txt", String.Format("_{0}.txt", k + 1))
                    Else
                        nomArch = sf.FileName
                    End If
                    'borro archivo si existe
                    My.Computer.FileSystem.WriteAllText(nomArch, "", False, System.Text.Encoding.ASCII)

                    ' Per-file counters: debTotal sums the amounts added for this file, and
                    ' NroOrden counts detail lines actually written. Both feed the trailer.
                    Dim debTotal As Decimal = 0
                    Dim NroOrden As Integer = 0
                    For Each [lib] As modEntities.libro_diario In lst
                        'creo el obj
                        Dim rd As New ArchivoBcoCtes

                        'armo la variable tipo Existe el contador de FIN DE CINTA ??
                        Dim tipoError As Byte = 0
                        ' A new ArchivoBcoCtes is made for each entry, and the line is built by
                        ' plain concatenation, so the order of the appends below is the record
                        ' layout.
                        linea = rd.Tipo_NovedadD

                        'agrego C.U.I.T. Empresa Originante del débito (limitado al tamaño de la base de datos)
                        If rd.CUIT_Emp_Orig = modFunciones.FuncUtiles.CerosAIzq("0", 11, "0", True) Then
                            ' When this check fails, the CUIT is left out of the line, and the
                            ' entry is routed to the error list instead of being written.
                            tipoError = 1
                            msjError = "Falta definir CUIT Emp. Orig"
                        Else
                            ' The company CUIT comes from the session and is left-padded with
                            ' zeros to 11 characters.
                            rd.CUIT_Emp_Orig = modFunciones.FuncUtiles.CerosAIzq(modEntities.ClsVariablesSesion.Instancia.Empresa.cuit, 11, "0", True)
                            linea &= rd.CUIT_Emp_Orig
                        End If

                        'agrego sector
                        linea &= rd.Sector

                        'agrego prestacion
                        linea &= rd.Prestacion

                        'agrego fecha de vencimiento
                        rd.FVencimiento = vencimiento.Day.ToString.PadLeft(2, "0") &
                                           vencimiento.Month.ToString.PadLeft(2, "0") &
                                           vencimiento.Year.ToString.PadLeft(4, "0")
                        linea &= rd.FVencimiento
                        'verifico que tenga cuentas asociadas.
                        If [lib].Entidad.lstEntidadCuenta.Count > 0 Then
                            ' With exactly one account, that account is used. With several, the
                            ' one whose v_cbuBanco is "094" is preferred, and otherwise the first
                            ' one is taken.
                            If [lib].Entidad.lstEntidadCuenta.Count = 1 Then
                                'asumo que esta cuenta es la del banco corrientes. Ya si esta cuenta existe pero no es de Corrientes aun no lo contemplé
                                rd.CBU1 = [lib].Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(0, 8)
                                ' The CBU is trimmed and right-padded with zeros to 22 characters,
                                ' then cut into its first 8 characters and the following 14.
                                ' Characters beyond the 22nd are ignored.
                                rd.CBU2 = [lib].Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(8, 14)
                            Else
                                'verifico si tiene del Banco Corrientes que es el que voy a tomar
                                If Not IsNothing([lib].Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "094")) Then
                                    rd.CBU1 = [lib].Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "094").cbu.Trim.PadRight(22, "0").Substring(0, 8)
                                    rd.CBU2 = [lib].Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "094").cbu.Trim.PadRight(22, "0").Substring(8, 14)
                                Else
                                    'si no esta el de correintes, tomo la primer cuenta
                                    rd.CBU1 = [lib].Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(0, 8)
                                    rd.CBU2 = [lib].Entidad.lstEntidadCuenta.First.cbu.Trim.PadRight(22, "0").Substring(8, 14)
                                End If
                            End If
                        Else
                            'no tiene CBU? le pondria los ceros y no lo incluyo al archivo
                            tipoError = &HFF
                        End If
                        ' These fields are appended even for an entry without accounts, but
                        ' tipoError is &HFF for that entry, so its line is never written.
                        linea &= rd.CBU1
                        linea &= rd.FillerCBU
                        linea &= rd.CBU2
                        '..    agrego cliente.    22 (El número de cliente es el número de contrato s/d contrato en base contiene cliente)
                        rd.Cliente = modFunciones.FuncUtiles.CerosAIzq([lib].Proceso.Factura.id, 22, "0", True)
                        ' The client field is the invoice id left-padded with zeros to 22
                        ' characters.
                        linea &= rd.Cliente
                        'agrego Vencimiento de documento original
                        linea &= rd.Vto_Debito_Orig
                        'si es cuota 1 no me importa la ultima fecha de cobro
                        'comparo contra la fecha actual menos los N meses del parámetro
                        If [lib].cuota > 1 AndAlso [lib].vUltCobro <> "1900-01-01" AndAlso
                           [lib].vUltCobro < FirstDay(Date.MinValue).AddMonths(-MesesUltCobro) Then
                            'dividos 
                            Dim debImport As Decimal = [lib].v_Importe
                            ' Splitting applies only when cuota is above 1 and vUltCobro is set
                            ' (not 1900-01-01) and earlier than the cutoff from FirstDay moved
                            ' back MesesUltCobro months. Example with ImporteCuota 100 and an
                            ' amount of 250: lines of 100, 100 and 50 with installment numbers 01,
                            ' 02 and 03. The loop ends when debImport reaches -50.
                            Dim numCuota As Integer = 1
                            Do While debImport > 0
                                'guardo el valor en lin antes de separarla y var con el nro de cuota
                                Dim strLin = linea
                                If debImport > ImporteCuota Then
                                    ' Amounts are written in cents, left-padded to 10 characters,
                                    ' so 100 becomes "0000010000".
                                    rd.Importe = Math.Round((ImporteCuota * 100), 0).ToString.PadLeft(10, "0")
                                    debTotal += Math.Round(ImporteCuota, 2)
                                Else
                                    rd.Importe = Math.Round((debImport * 100), 0).ToString.PadLeft(10, "0")
                                    debTotal += Math.Round(debImport, 2)
                                End If
                                debImport = debImport - ImporteCuota
                                ' The last two characters of Ref_Debito are replaced by the
                                ' two-digit installment number. strLin restarts from the shared
                                ' prefix on every pass, so each piece repeats all fields up to the
                                ' original due date.
                                strLin &= rd.Ref_Debito.Substring(0, rd.Ref_Debito.Length - 2) & modFunciones.FuncUtiles.CerosAIzq(numCuota, 2, "0", True)
                                strLin &= rd.Importe
                                CuerpoCamposDespuesImporte(strLin, rd)
                                ' debTotal has already grown for this piece before this check. A
                                ' rejected entry is added to lstLibroDiarioErrores and counted
                                ' once per piece.
                                If tipoError = 0 Then
                                    'escribo la línea en el archivo
                                    strLin &= Environment.NewLine
                                    My.Computer.FileSystem.WriteAllText(nomArch, strLin, True, System.Text.Encoding.ASCII)
                                    NroOrden += 1
                                    Application.DoEvents()
                                Else
                                    'voy agregando las novedades para armar la interfaz
                                    lstLibroDiarioErrores.Add([lib])
                                    DebConError += 1
                                End If
                                numCuota += 1
                            Loop
                        Else
                            '..    agrego Referencia del débito. 12
                            linea &= rd.Ref_Debito
                            ' Single-line path: the full amount goes in cents, so 1234.56 becomes
                            ' "0000123456".
                            rd.Importe = Math.Round(([lib].v_Importe * 100), 0).ToString.PadLeft(10, "0")
                            linea &= rd.Importe
                            CuerpoCamposDespuesImporte(linea, rd)
                            If tipoError = 0 Then
                                'escribo la línea en el archivo
                                linea &= Environment.NewLine
                                My.Computer.FileSystem.WriteAllText(nomArch, linea, True, System.Text.Encoding.ASCII)
                                NroOrden += 1
                                ' Here debTotal grows only for lines that are actually written.
                                debTotal += Math.Round([lib].v_Importe, 2)
                                Application.DoEvents()
                            Else
                                'voy agregando las novedades para armar la interfaz
                                lstLibroDiarioErrores.Add([lib])
                                DebConError += 1
                            End If
                        End If

                        ' The label shows the current file number and the percentage over all
                        ' entries, rounded to a whole number.
                        pb.Value += 1
                        lblPB.Text = "Generando Archivo " & k + 1 & " de " & cantArchivos & ": " & Math.Round(pb.Value * 100 / pb.Maximum, 0) & "%"
                        Application.DoEvents()
                    Next
                    'si hubo novedades, agrego el reg de totales
                    If NroOrden > 0 Then
                        ' A trailer is written only when the file has at least one detail line, so
                        ' a file whose entries were all rejected stays empty.
                        linea = New ArchivoBcoCtes().Tipo_NovedadT
                        ' The written-line count appears twice, at widths 10 and 7, followed by
                        ' seven zeros and today's date as DDMMAAAA.
                        linea &= NroOrden.ToString.PadLeft(10, "0")
                        linea &= NroOrden.ToString.PadLeft(7, "0")
                        linea &= "0".PadLeft(7, "0")
                        '..   	Fecha de presentación  8   	    DDMMAAAA
                        linea &= FechaHoy.Day.ToString.PadLeft(2, "0") &
                                    FechaHoy.Month.ToString.PadLeft(2, "0") &
                                    FechaHoy.Year.ToString.PadLeft(4, "0")
                        linea &= "".PadRight(70)
                        ' The file total is in cents, padded to 10 characters, between blocks of
                        ' 70 and 137 spaces. The trailer has no trailing newline.
                        linea &= Math.Round((debTotal * 100), 0).ToString.PadLeft(10, "0")
                        linea &= "".PadRight(137)
                        My.Computer.FileSystem.WriteAllText(nomArch, linea, True, System.Text.Encoding.ASCII)
                    End If
                    ' Successful lines accumulate across all files for the return value and the
                    ' message.
                    DebExitosos += NroOrden

                Next
                ' The progress window is closed before the summary, and cantErr receives the
                ' rejected-line count of all files.
                f.Close()
                cantErr = DebConError
                If cantArchivos > 1 Then
                    MessageBox.Show("Se generaron " & cantArchivos & " archivos" & vbNewLine &
                                "Total de registros: " & DebExitosos.ToString & vbNewLine &
                                "Importe total: " & String.Format("{0:c}", TotalImporte), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Son " & DebExitosos.ToString & " registros" & vbNewLine &
                                "Importe total: " & String.Format("{0:c}", TotalImporte), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' Returns from inside the Try, so the assignment after the If only runs when the
                ' dialog was not accepted.
                Return DebExitosos
            End If
            sf = Nothing
        Catch ex As Exception
            ' On an exception the progress window is closed if it was opened, cantErr is left
            ' unchanged, and execution falls through to return 0.
            If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close()
            MessageBox.Show(ex.Message)
        End Try
        ' Reached when the dialog is cancelled or after an exception was reported.
        Return 0
    End Function

    ''' <summary>
    ''' Appends, in this fixed order, the fields that follow the amount in every detail line. texto
    ''' is ByRef, so the caller's linea or strLin is extended in place.
    ''' </summary>
    Private Sub CuerpoCamposDespuesImporte(ByRef texto As String, arch As ArchivoBcoCtes)
        texto &= arch.Moneda
        texto &= arch.FVenci2
        texto &= arch.Importe2
        texto &= arch.FVenci3
        texto &= arch.Importe3
        texto &= arch.Iden_Pag_Nuv
        texto &= arch.Cod_Rechazo
        texto &= arch.Orden
        texto &= arch.Movim
        texto &= arch.Fillter
    End Sub
#End Region
End Class
