' Imports fixed-width text files of collection records into ArchivoEcom objects and matches each
' record to a client by document number. It then posts the collected amounts against client
' balances as journal entries. ImportarArchivo and ImportarArchivoBcoCtes both append to
' lstArchivoEcom and differ only in the column layout they parse. ProcesarDisco walks that list,
' so it must run after an import. It builds its lines in lstLibroDiario and hands the whole list
' to libro_diario.AsientoContable under the connection and transaction from getConn and gettrn.
Imports modEntities
Imports System.IO
Imports MySql.Data.MySqlClient

Class ClsProcesoEcom
    Inherits ClsMain


    Private _lstLibroDiario As List(Of libro_diario)
    ''' <summary>
    ''' Unlike lstArchivoEcom, the getter does not create a list, so one must be assigned before
    ''' ProcesarDisco adds to it.
    ''' </summary>
    Public Property lstLibroDiario() As List(Of libro_diario)
        Get
            Return _lstLibroDiario
        End Get
        Set(ByVal value As List(Of libro_diario))
            _lstLibroDiario = value
        End Set
    End Property

    Private _lstArchivoEcom As List(Of ArchivoEcom)
    ''' <summary>
    ''' Created on first read so the import methods can add to it directly; nothing here clears it,
    ''' so repeated imports accumulate records.
    ''' </summary>
    Public Property lstArchivoEcom() As List(Of ArchivoEcom)
        Get
            If _lstArchivoEcom Is Nothing Then
                _lstArchivoEcom = New List(Of ArchivoEcom)
            End If
            Return _lstArchivoEcom
        End Get
        Set(ByVal value As List(Of ArchivoEcom))
            _lstArchivoEcom = value
        End Set
    End Property


    ''' <summary>
    ''' Lets the user pick a file, parses each line into an ArchivoEcom, reports progress on the
    ''' given bar and label, and then attaches the matching client to every record in the list.
    ''' </summary>
    Public Sub ImportarArchivo(ByVal Progress As ProgressBar, ByVal Lba As Label)
        Dim fd As OpenFileDialog = New OpenFileDialog()
        fd.Title = "Archivo de Convenio"
        fd.Filter = "Archivos soportados|*.txt;*.txt;"
        fd.FileName = ""
        If fd.ShowDialog() = DialogResult.OK Then
            Using objReader As StreamReader = New StreamReader(fd.FileName, System.Text.Encoding.Default)
            Dim linea As String = ""
            ' The whole file is read once only to size the progress bar by character count; the
            ' bar advances by line lengths, which leave out line breaks, so it is set to the
            ' maximum explicitly at the end.
            Dim sLine As String = My.Computer.FileSystem.ReadAllText(fd.FileName)
            Progress.Minimum = 0
            Progress.Value = 0
            Progress.Maximum = sLine.Length
            ' linea starts empty, so the first pass skips parsing and only reads the first line;
            ' the loop ends when ReadLine returns Nothing at end of file, and blank lines are
            ' skipped.
            While Not linea Is Nothing
                Dim Ecom As New ArchivoEcom
                If linea.Length > 0 Then
                    ' Each non-empty line needs at least 79 characters or Substring throws;
                    ' numeric fields rely on implicit conversion of their digit strings.
                    Ecom.jurisdiccion = linea.Substring(0, 2)
                    Ecom.clave_pres = linea.Substring(2, 13)
                    Ecom.nombre = linea.Substring(15, 23)
                    Ecom.tipo_doc = linea.Substring(38, 1)
                    Ecom.documento = linea.Substring(39, 8)
                    Ecom.cuota_soc = linea.Substring(47, 8)
                    ' Amounts carry two implied decimals, so the digits 00012345 become 123.45.
                    Ecom.cuota_soc = Ecom.cuota_soc / 100
                    Ecom.signo = linea.Substring(55, 1)
                    Ecom.importe_servicio = linea.Substring(56, 8)
                    Ecom.importe_servicio = Ecom.importe_servicio / 100
                    Ecom.asociacion = linea.Substring(64, 3)
                    Ecom.relleno = linea.Substring(67, 11)
                    Ecom.situ_revis = linea.Substring(78, 1)
                    lstArchivoEcom.Add(Ecom)
                    Progress.Value += linea.Length
                    Lba.Text = Math.Round((Progress.Value * 100 / Progress.Maximum), 2) & "%"
                    ' DoEvents lets the bar and label repaint while this loop runs on the UI
                    ' thread.
                    Application.DoEvents()
                End If
                linea = objReader.ReadLine()
            End While
            End Using
            Dim lstAsociados As New List(Of cliente)
            ' Clients are fetched in one call for the distinct document numbers and then matched
            ' back to each record; a record with no match gets Nothing, and its Asociado getter
            ' then returns a new empty cliente.
            lstAsociados = cliente.FillListByClienteDnis(lstArchivoEcom.Select(Function(ae) ae.documento).Distinct.ToList, getConn)
            For Each ae In lstArchivoEcom
                ae.Asociado = lstAsociados.Find(Function(x) x.nro_documento = ae.documento)
            Next
            Progress.Value = Progress.Maximum
            Lba.Text = 100 & "%"
        End If
        fd = Nothing
    End Sub
    ''' <summary>
    ''' Same flow as ImportarArchivo but for another layout: each non-empty line needs at least 361
    ''' characters, and fields this layout lacks get fixed defaults.
    ''' </summary>
    Public Sub ImportarArchivoBcoCtes(ByVal Progress As ProgressBar, ByVal Lba As Label)
        Dim fd As OpenFileDialog = New OpenFileDialog()
        fd.Title = "Archivo de Convenio"
        fd.Filter = "Archivos soportados|*.txt;*.txt;"
        fd.FileName = ""
        If fd.ShowDialog() = DialogResult.OK Then
            Using objReader As StreamReader = New StreamReader(fd.FileName, System.Text.Encoding.Default)
            Dim linea As String = ""
            Dim sLine As String = My.Computer.FileSystem.ReadAllText(fd.FileName)
            Progress.Minimum = 0
            Progress.Value = 0
            Progress.Maximum = sLine.Length
            While Not linea Is Nothing
                Dim Ecom As New ArchivoEcom
                If linea.Length > 0 Then
                    Ecom.jurisdiccion = linea.Substring(298, 2)
                    Ecom.clave_pres = ""
                    Ecom.nombre = linea.Substring(234, 30)
                    Ecom.tipo_doc = 0
                    Ecom.documento = linea.Substring(82, 11)
                    Ecom.cuota_soc = 0.0
                    Ecom.signo = 1
                    Ecom.importe_servicio = linea.Substring(346, 15)
                    ' The 15-digit amount also has two implied decimals.
                    Ecom.importe_servicio = Ecom.importe_servicio / 100
                    Ecom.asociacion = 0
                    Ecom.relleno = ""
                    Ecom.situ_revis = ""
                    lstArchivoEcom.Add(Ecom)
                    Progress.Value += linea.Length
                    Lba.Text = Math.Round((Progress.Value * 100 / Progress.Maximum), 2) & "%"
                    Application.DoEvents()
                End If
                linea = objReader.ReadLine()
            End While
            End Using
            Dim lstAsociados As New List(Of cliente)
            lstAsociados = cliente.FillListByClienteDnis(lstArchivoEcom.Select(Function(ae) ae.documento).Distinct.ToList, getConn)
            For Each ae In lstArchivoEcom
                ae.Asociado = lstAsociados.Find(Function(x) x.nro_documento = ae.documento)
            Next
            Progress.Value = Progress.Maximum
            Lba.Text = 100 & "%"
        End If
        fd = Nothing
    End Sub
    ''' <summary>
    ''' For each imported record, pays off the client's open balances with the record's total and
    ''' adds one credit line per balance touched; it then adds a single debit line for the whole
    ''' amount and posts everything as one entry.
    ''' </summary>
    Public Sub ProcesarDisco(ByVal Vencimiento As Date)
        ' Both parameters are read with defaults; the priority list is passed as the ordering for
        ' the balance query, with ",l.vencimiento" appended.
        Dim Orden_prioridad_cobro As String = parametro.GetValor("ORDEN_PRIORIDAD_COBRO", "11410004,11410002,11410005,11410003,11410001", "Se espesifica el orden al momento del cobro de la cuenta corriente")
        Dim lst_Cuentas_Diario_Madre As Integer = parametro.GetValor("MADRE_CTAS_CTES", "11410000", "Cuenta madre de las cuentas corrientes")
        Dim lst_cta As String = ""
        For Each ctaHija In (From cu In ClsEnumerados.Instancia.Cuentas Where cu.madre_id = lst_Cuentas_Diario_Madre).ToList
            lst_cta = lst_cta & ctaHija.id & ","
        Next
        ' Drops the trailing comma; this needs at least one child account, because on an empty
        ' string Remove(-1) throws.
        lst_cta = lst_cta.Remove(lst_cta.Length - 1)
        Dim proc As New proceso("DESCUENTO ECOM", "", Date.MinValue, "")
        ' The proceso row is inserted first so that every journal line can carry its id.
        proc.Insert(getConn, gettrn)
        For Each ae In lstArchivoEcom
            Dim importe As Decimal = ae.importe_servicio + ae.cuota_soc
            Dim lDiario As New List(Of libro_diario)
            lDiario = modEntities.libro_diario.FillSaldosClienteAlFechaCuentas(ae.Asociado, Vencimiento, lst_cta, Orden_prioridad_cobro & ",l.vencimiento")
            If lDiario.Count > 0 Then
                For Each ld In lDiario
                    ' Allocation is greedy: with importe 150 and balances of 100 then 80, the
                    ' first line gets haber 100 and the second gets 50. Once importe reaches 0,
                    ' later balances get no line, and any amount left after the last balance is
                    ' not posted.
                    If importe > 0 Then
                        Dim ldm As New libro_diario
                        With ldm
                            .proceso_id = proc.id
                            .cuenta_id = ld.cuenta_id
                            .debe = 0
                            If importe >= ld.saldo Then
                                .haber = ld.saldo
                                importe = importe - ld.saldo
                            Else
                                .haber = importe
                                importe = importe - importe
                            End If
                            .entidad_id = ld.entidad_id
                            .vencimiento = ld.vencimiento
                            .comprobante = ld.comprobante
                            .cuota = ld.cuota
                            .cuotas = ld.cuotas
                            .moneda_id = ld.moneda_id
                            .sucursal_id = ld.sucursal_id
                            .conciliado = ld.conciliado
                        End With
                        lstLibroDiario.Add(ldm)
                    End If
                Next
            End If
        Next
        Dim cta As Integer = parametro.GetValor("CUENTA_DESCUENTO_ECOM", "11430201", "Cuenta contable para el proceso descuentos de haberes")
        ' The balancing debit equals the sum of every haber already in lstLibroDiario, including
        ' lines that were in the list before this call.
        Dim ImporteTotal As Decimal = lstLibroDiario.Sum(Function(l) l.haber)
        Dim lCaja As New libro_diario
        With lCaja
            .proceso_id = proc.id
            .cuenta_id = cta
            .debe = ImporteTotal
            .haber = 0
            .entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id
            .vencimiento = Vencimiento
            ' The debit line takes the first currency in the enumerated list and the session
            ' branch's entity and id.
            .moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .conciliado = True
        End With
        lstLibroDiario.Add(lCaja)
        ' All lines are posted together under the same transaction as the proceso insert.
        libro_diario.AsientoContable(lstLibroDiario, getConn, gettrn)
    End Sub

End Class
''' <summary>
''' One parsed file record; fields that a layout does not provide keep their defaults or are set
''' explicitly by the import method.
''' </summary>
Class ArchivoEcom
    Public Property jurisdiccion As Integer = 0
    Public Property clave_pres As String = ""
    Public Property nombre As String = ""
    Public Property tipo_doc As Integer = 0
    Public Property documento As UInteger = 0
    Public Property cuota_soc As Decimal = 0.0
    Public Property signo As Integer = 0
    Public Property importe_servicio As Decimal = 0.0
    Public Property asociacion As Integer = 0
    Public Property relleno As String = ""
    Public Property situ_revis As String = ""

    Private _Asociado As cliente
    Public Property Asociado() As cliente
        Get
            ' Lazily creating an empty cliente keeps vAsociado and ProcesarDisco from receiving
            ' Nothing when no client matched.
            If _Asociado Is Nothing Then
                _Asociado = New cliente
            End If
            Return _Asociado
        End Get
        Set(ByVal value As cliente)
            _Asociado = value
        End Set
    End Property


    ''' <summary>
    ''' Display text for the matched client; for records without a match, it is read from the empty
    ''' cliente the getter creates.
    ''' </summary>
    Public ReadOnly Property vAsociado() As String
        Get
            Return Asociado.AyN
        End Get
    End Property

End Class
