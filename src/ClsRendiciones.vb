' Imports rendición files from banks and card processors found in a folder the user picks, and
' sends each file to a bank-specific importer. The choice rests on the file's extension, its name
' prefix and, for some formats, the content of its first lines or columns. ImportarArchivo drives
' the work: it lists the top-level files and walks one ElseIf chain per file. Fixed-width text is
' read line by line while a small wait form shows progress. Excel files are loaded into a DataSet
' by CargarExcel and, when that returns Nothing, again by CargarExcelConJet. The class also holds
' result lists that are created lazily, and ImportarArchivo empties only lstArchivoRespBco on
' entry.
Imports System.IO

Partial Class ClsRendiciones
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Backing field for lstArchivoRespBco; it stays Nothing until the property is first read or
    ''' assigned.
    ''' </summary>
    Private _lstArchivoRepBco As List(Of ArchivoRespBco)
    ''' <summary>
    ''' Reading never returns Nothing, because a Nothing field is replaced by a new empty list on
    ''' the first get. Assigning Nothing, as ImportarArchivo does, therefore resets the list to
    ''' empty on the next read.
    ''' </summary>
    Public Property lstArchivoRespBco() As List(Of ArchivoRespBco)
        Get
            If _lstArchivoRepBco Is Nothing Then _lstArchivoRepBco = New List(Of ArchivoRespBco)
            Return _lstArchivoRepBco
        End Get
        Set(ByVal value As List(Of ArchivoRespBco))
            _lstArchivoRepBco = value
        End Set
    End Property

    Private _lstLibroDiario As List(Of modEntities.libro_diario)
    ''' <summary>
    ''' Same lazy pattern: the getter creates an empty list when the field is Nothing, so callers
    ''' can add to it without a null check.
    ''' </summary>
    Public Property lstLibroDiario() As List(Of modEntities.libro_diario)
        Get
            If _lstLibroDiario Is Nothing Then _lstLibroDiario = New List(Of modEntities.libro_diario)
            Return _lstLibroDiario
        End Get
        Set(ByVal value As List(Of modEntities.libro_diario))
            _lstLibroDiario = value
        End Set
    End Property

    Private _lstSaldoAFavor As List(Of ArchivoRespBco)
    ''' <summary>
    ''' Holds the same element type as lstArchivoRespBco but is a separate list. ImportarArchivo
    ''' does not reset it, so its contents persist across imports until it is replaced.
    ''' </summary>
    Public Property lstSaldoAFavor() As List(Of ArchivoRespBco)
        Get
            If _lstSaldoAFavor Is Nothing Then _lstSaldoAFavor = New List(Of ArchivoRespBco)
            Return _lstSaldoAFavor
        End Get
        Set(ByVal value As List(Of ArchivoRespBco))
            _lstSaldoAFavor = value
        End Set
    End Property

    Private _lstArchivoRespTarjetaCabal As List(Of ArchivoRespTarjetaCabal)
    ''' <summary>
    ''' Lazily created like the other lists and not reset by ImportarArchivo.
    ''' </summary>
    Public Property lstArchivoRespTarjetaCabal() As List(Of ArchivoRespTarjetaCabal)
        Get
            If _lstArchivoRespTarjetaCabal Is Nothing Then _lstArchivoRespTarjetaCabal = New List(Of ArchivoRespTarjetaCabal)
            Return _lstArchivoRespTarjetaCabal
        End Get
        Set(ByVal value As List(Of ArchivoRespTarjetaCabal))
            _lstArchivoRespTarjetaCabal = value
        End Set
    End Property

    Private _lstArchivoRespTarjetaTuyaNBCH As List(Of ArchivoRespTarjetaTuyaNBCH)
    ''' <summary>
    ''' Lazily created like the other lists and not reset by ImportarArchivo.
    ''' </summary>
    Public Property lstArchivoRespTarjetaTuyaNBCH() As List(Of ArchivoRespTarjetaTuyaNBCH)
        Get
            If _lstArchivoRespTarjetaTuyaNBCH Is Nothing Then _lstArchivoRespTarjetaTuyaNBCH = New List(Of ArchivoRespTarjetaTuyaNBCH)
            Return _lstArchivoRespTarjetaTuyaNBCH
        End Get
        Set(ByVal value As List(Of ArchivoRespTarjetaTuyaNBCH))
            _lstArchivoRespTarjetaTuyaNBCH = value
        End Set
    End Property

    ''' <summary>
    ''' The optional Procesado flag decides which files the text, Tuya NBCH and csv branches accept.
    ''' With False, paths that contain "procesado" in any case are skipped; with True, only those
    ''' paths are taken. The full path is tested, so a folder name containing the word counts too.
    ''' The other branches ignore the flag.
    ''' </summary>
    Public Sub ImportarArchivo(Optional ByVal Procesado As Boolean = False)
        Dim elDirectorio As New FolderBrowserDialog()
        ' The wait form, bar and label are shared by all files. frmWait is replaced with the
        ' FormularioProgreso result before each line-based read, so the outer Catch closes
        ' whichever form was built last.
        Dim frmWait As New Form
        Dim Barra As New ProgressBar
        Dim Label As New Label

        ' Only this list is reset; the other result lists keep whatever earlier calls left in
        ' them.
        Me.lstArchivoRespBco = Nothing
        With elDirectorio
            .Description = "Rendcion"
            .RootFolder = Environment.SpecialFolder.Desktop
            ' Cancelling the dialog ends the method after the list reset, with no files read.
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Try

                    Me.DirectorioProcesar = .SelectedPath
                    ' Only the chosen folder itself is searched, not its subfolders.
                    Me.ArchivosAProcesar = My.Computer.FileSystem.GetFiles(.SelectedPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly)
                    Dim elExt As String
                    Dim elNombre As String

                    Dim vTarjetaCredito_NBCH = modEntities.cfg_Configuracion.Param_NUMERO_COMERCIO_TARJETA_CREDITO_NBCH
                    ' The prefix is "D" plus the last seven characters of the configured commerce
                    ' number. A number shorter than seven characters gives no prefix. For example, a
                    ' number of 0012345678 gives the prefix D2345678. File names starting with
                    ' this prefix go to the Tuya NBCH branch.
                    Dim PrefijoArchivoNBCH_DD As String = If(vTarjetaCredito_NBCH.Length >= 7, "D" & vTarjetaCredito_NBCH.Substring(vTarjetaCredito_NBCH.Length - 7), Nothing)
                    ' Read once before the loop. A value of zero or less makes the Tuya NBCH
                    ' branch show a configuration message instead of importing.
                    Dim ctaCreditoTarjetaTuyaNBCH As Int32 = modEntities.cfg_Configuracion.Param_CTA_CREDITO_TARJETA_TUYA_NBCH

                    ' Branches are tested in order and the extension tests use Contains, so the
                    ' first match wins. For example, a .xlsx file contains ".xls" and goes to the
                    ' Excel branch. A .txt file not named pagpa or rev goes to the fixed-width
                    ' branch before anything else is tried.
                    For Each item As String In Me.ArchivosAProcesar
                        elExt = IO.Path.GetExtension(item)
                        elNombre = IO.Path.GetFileName(item)

                        '########################################################
                        '####### IMPORTACION DE ARCHIVOS BANCO NACION ############
                        '########################################################
                        'DEBITO DIRECTO INTELIGENTE...EL ARCHIVO DE VUELTA
                        ' A pagpa or rev .txt file is left to the MACRO branch below.
                        If elExt.ToLower.Contains(".txt") AndAlso Not (elNombre.ToLower.StartsWith("pagpa") OrElse elNombre.ToLower.StartsWith("rev")) OrElse elExt.ToLower.Contains(".rendi") AndAlso elNombre.Substring(0, 5).ToUpper <> "DCURU" Then
                            ' These identifiers are fetched for every file entering this branch,
                            ' before the procesado filter below is applied.
                            Dim cuit As String = modFunciones.FuncUtiles.CerosAIzq(modEntities.ClsVariablesSesion.Instancia.Empresa.cuit, 11, "0", True)
                            Dim BcoCtes_PrefijoID As String = modEntities.parametro.GetValor("BcoCtes_ID_" & cuit, "D" & cuit, "PARA PODER IDENTIFICAR SI ES UN ARCHIVO BANCO DE CORRIENTES")
                            Dim BcoCtes_Rechazo_PrefijoID As String = modEntities.parametro.GetValor("BcoCtes_Rechazo_ID_" & cuit, "R" & cuit, "PARA PODER IDENTIFICAR SI ES UN ARCHIVO CON UN RECHAZO BANCO DE CORRIENTES")
                            Dim NBCH_PrefijoID As String = modEntities.parametro.GetValor("NBCH_ID", "000000000081", "PARA PODER IDENTIFICAR SI ES UN ARCHIVO NUEVO BANCO DEL CHACO")
                            Dim CHACO_SRL_PrefijoID As String = modEntities.parametro.GetValor("CHSRL", "000000001125", "PARA PODER IDENTIFICAR SI ES UN DEL CONVENIO BANCO DEL CHACO SRL")
                            ' Leading zeros are stripped on both sides of the comparison with
                            ' identificaID, so padding does not matter. A configured 000000000081
                            ' becomes 81 and matches a line that starts with 000081.
                            NBCH_PrefijoID = NBCH_PrefijoID.TrimStart("0")
                            CHACO_SRL_PrefijoID = CHACO_SRL_PrefijoID.TrimStart("0")

                            ' Zero or less means the Cabal account is not configured; the Cabal
                            ' test below then stops reading the file.
                            Dim ctaCreditoCABAL As Int32 = modEntities.cfg_Configuracion.Param_CTA_CREDITO_CABAL

                            ' A file that fails this filter is skipped without any message.
                            If (Not Procesado And Not item.ToLower.Contains("procesado")) Or (Procesado And item.ToLower.Contains("procesado")) Then

                                'Si el archivo es una rendición de Columbia, se carga con un parser dedicado
                                'antes de procesar el archivo como TXT fijo.
                                Dim dtRendicionColumbia As System.Data.DataTable = CargarRendicionColumbiaDesdeCsv(item)
                                ' A non-Nothing table means the loader recognised a Columbia
                                ' rendición, so the fixed-width parsing below is not used for this
                                ' file.
                                If Not dtRendicionColumbia Is Nothing Then
                                    Dim errorRendicionColumbia As Boolean = False
                                    ImportarArchivoRendicionColumbia(dtRendicionColumbia, item, errorRendicionColumbia)
                                    AvisarErroresRendicionColumbia(errorRendicionColumbia)
                                Else

                                ' The file is read twice: ReadAllText only sizes the progress bar
                                ' in characters, and the StreamReader feeds the line loop.
                                Using objReader As New StreamReader(item, System.Text.Encoding.Default)
                                Dim sLine As String = ""
                                Dim elTexto As String = My.Computer.FileSystem.ReadAllText(item)
                                frmWait = modFunciones.FuncUtiles.FormularioProgreso(Barra, Label)
                                Barra.Maximum = elTexto.Length
                                frmWait.Show()

                                ' At most one of these flags is set per file. Once one is true,
                                ' the detection block is no longer reached, and every later line
                                ' goes only to that flag's importer. The line that sets a flag is
                                ' not itself imported.
                                Dim bCabeceraBNA As Boolean = False
                                Dim bDetalleBNA As Boolean = False
                                Dim bCabeceraCNAZ As Boolean = False
                                Dim bDetalleCNAZ As Boolean = False

                                ' sLine starts as an empty string, so the first pass only updates
                                ' progress and reads the first line. The loop ends when ReadLine
                                ' returns Nothing at the end of the file.
                                Do While (sLine IsNot Nothing)

                                    ' Blank and one-character lines are skipped, so the
                                    ' Substring(0, 1) calls below always have a character to read.
                                    If sLine.Length > 1 Then

                                        If bCabeceraBNA Or bDetalleBNA Or bCabeceraCNAZ Or bDetalleCNAZ Then
                                            ' After a flag is set, each line is filtered by its
                                            ' first character. BNA header files send lines
                                            ' starting with 6 to the Directo importer, and BNA
                                            ' detail files send lines starting with 2 to the
                                            ' Inteligente importer. CNAZ header files send lines
                                            ' starting with D to Naranja, and CNAZ detail files
                                            ' send lines starting with 6 to Entre Rios. All other
                                            ' lines are ignored.
                                            If bCabeceraBNA And sLine.Substring(0, 1) = "6" Then
                                                ImportarArchivoBcoNacionDirecto(sLine, item)
                                            ElseIf bDetalleBNA And sLine.Substring(0, 1) = "2" Then
                                                ImportarArchivoBcoNacionInteligente(sLine, item)
                                            ElseIf bCabeceraCNAZ And sLine.Substring(0, 1) = "D" Then
                                                ImportarArchivoNaranja(sLine, item)
                                            ElseIf bDetalleCNAZ = True AndAlso sLine.Substring(0, 1) = "6" Then
                                                ImportarArchivoBancoEntreRios(sLine, item)
                                            End If
                                        ElseIf sLine.Length >= 12 Then
                                            ' Before any flag is set, every line of 12 characters
                                            ' or more is tested in this
                                            ' order: NBCH, Chaco SRL, Banco Corrientes, then the
                                            ' BNA and CNAZ markers, then the Cabal file name.
                                            ' Changing the order changes which importer wins when
                                            ' a line matches more than one test. Shorter lines are
                                            ' skipped. The BNA detail check needs a line of at least
                                            ' 19 characters; a shorter line reaching it throws, and
                                            ' the outer Catch then stops the remaining files.
                                            Dim nombreBanco As String = sLine.Substring(0, 12)
                                            nombreBanco = nombreBanco.Trim
                                            ' identificaID is built from only the first six
                                            ' characters. A configured NBCH or Chaco SRL
                                            ' identifier still longer than six characters after
                                            ' trimming can therefore never match.
                                            Dim identificaID As String = sLine.Substring(0, 6).TrimStart("0").Trim

                                            If identificaID = NBCH_PrefijoID Then
                                                ' The Boolean is True for the NBCH identifier and
                                                ' False for the Chaco SRL one; both go through the
                                                ' same importer.
                                                ImportarArchivoNbch(sLine, True, item)
                                            ElseIf identificaID = CHACO_SRL_PrefijoID Then
                                                ImportarArchivoNbch(sLine, False, item)
                                            ElseIf nombreBanco = BcoCtes_PrefijoID Or nombreBanco = BcoCtes_Rechazo_PrefijoID Then
                                                ' Reached when the first 12 characters, trimmed,
                                                ' equal either Corrientes identifier, so debit and
                                                ' rejection lines share one importer. Like NBCH and
                                                ' Chaco SRL, these lines are imported one at a time
                                                ' and set no flag.
                                                ImportarArchivoBcoCtes(sLine, item)
                                            ElseIf sLine.Substring(0, 1) = "1" AndAlso sLine.Substring(2, 11) = "00000000011" Then
                                                'Tanto en un archivo de Debito Directo como en uno Inteligente viene con dos 0 (cero) al comienzo de la linea 1
                                                bCabeceraBNA = True
                                            ElseIf sLine.Substring(0, 1) = "1" AndAlso (sLine.Substring(1, 4) = "1630" And sLine.Substring(18, 1) = "D") Then
                                                '******Lo identificado como un detalle primero dejarlo**** OJO SI HAY UNA CABECERA Y UN DETALLE
                                                bDetalleBNA = True
                                            ElseIf sLine.Substring(0, 1) = "C" AndAlso sLine.Substring(1, 9) = "114018199" Then
                                                bCabeceraCNAZ = True
                                            ElseIf sLine.Substring(0, 4) = "5200" Then
                                                bDetalleCNAZ = True
                                            ElseIf elNombre.StartsWith(String.Format("COM_002_{0}", modEntities.cfg_Configuracion.Param_NRO_COMERCIO_CONVENIO)) Then
                                                'Al menos por ahora, todos los archivos para Cabal tendran este header
                                                'Se ve del convenio del 508706
                                                If ctaCreditoCABAL > 0 Then
                                                    ' This test looks at the file name, not the line.
                                                    ' Once the name matches, it applies to every line of
                                                    ' 12 or more characters that fails the earlier
                                                    ' tests, and each such line is imported separately
                                                    ' with the configured credit account.
                                                    ImportarArchivoResTarjetaCabal(sLine, item, ctaCreditoCABAL)
                                                Else
                                                    MessageBox.Show(String.Format("No se encuentra configurada la cuenta de credito CABAL para procesar el archivo de rendición de Cabal.{0}Por favor, configure el parametro CTA_CREDITO_CABAL para poder procesar el archivo.", vbNewLine), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    ' Exit Do abandons only this file. The Using block
                                                    ' still closes the reader, the wait form is closed
                                                    ' after the loop, and the For Each moves on to the
                                                    ' next file, which may show the same message again.
                                                    Exit Do
                                                End If

                                            End If
                                        End If
                                    End If




                                    ' Progress counts characters without line breaks, so Value
                                    ' stays at or below Maximum, which was set from the whole text
                                    ' including them.
                                    Barra.Value += sLine.Length

                                    ' For example, after 500 of 2000 characters the label reads
                                    ' 25%.
                                    Label.Text = "Cargando Archivo:" & Math.Round((Barra.Value * 100) / Barra.Maximum, 2) & "%"
                                    ' DoEvents lets the wait form repaint while this synchronous
                                    ' loop runs.
                                    Application.DoEvents()


                                    sLine = objReader.ReadLine()

                                Loop
                                End Using
                                frmWait.Close()
                                End If

                            End If

                        ElseIf PrefijoArchivoNBCH_DD IsNot Nothing AndAlso elNombre.StartsWith(PrefijoArchivoNBCH_DD) Then

                            ' Names starting with the D-prefixed commerce number come here
                            ' whatever their extension, unless the first branch already claimed
                            ' them. A .txt file with this prefix, for example, is taken by the
                            ' fixed-width branch first.
                            If (Not Procesado And Not item.ToLower.Contains("procesado")) Or (Procesado And item.ToLower.Contains("procesado")) Then

                                If ctaCreditoTarjetaTuyaNBCH > 0 Then

                                    ' Passed to the importer for each line. If it is True once the
                                    ' file has been read, the user is shown a warning that names
                                    ' the error file.
                                    Dim huboErroresTuyaNbch As Boolean = False
                                    Using objReader As New StreamReader(item, System.Text.Encoding.Default)
                                    Dim elTexto As String = My.Computer.FileSystem.ReadAllText(item)
                                    frmWait = modFunciones.FuncUtiles.FormularioProgreso(Barra, Label)
                                    Barra.Maximum = elTexto.Length
                                    frmWait.Show()
                                    Dim sLine As String = ""

                                    Do While (sLine IsNot Nothing)
                                        If sLine.Length > 1 Then
                                            ' Every line longer than one character is passed on;
                                            ' unlike the generic text branch, this branch does no
                                            ' header detection.
                                            ImportarArchivoResTarjetaTuyaNBCH(sLine, item, ctaCreditoTarjetaTuyaNBCH, huboErroresTuyaNbch)
                                        End If
                                        Barra.Value += sLine.Length
                                        Label.Text = "Cargando Archivo:" & Math.Round((Barra.Value * 100) / Barra.Maximum, 2) & "%"
                                        Application.DoEvents()
                                        sLine = objReader.ReadLine()
                                    Loop
                                    End Using
                                    frmWait.Close()

                                    If huboErroresTuyaNbch Then
                                        ' The name is built from FechaHoy in dd-MM-yyyy form. This
                                        ' method only shows the name in the message; it does not
                                        ' write the file.
                                        Dim ArchivoErrores As String = String.Format("Errores_TuyaNBCH_{0}.txt", modEntities.ClsMain.FechaHoy.ToString("dd-MM-yyyy"))
                                        MessageBox.Show(String.Format("Se encontraron errores durante la importación. Revisá el archivo con el detalle en el escritorio:{0}{1}{2}", vbNewLine, vbNewLine, ArchivoErrores), "Importación con errores", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                    End If
                                Else
                                    MessageBox.Show(String.Format("No se encuentra configurada la cuenta de credito Tarjeta Credito NBCH para procesar el archivo de rendición.{0}Por favor, configure el parametro CTA_CREDITO_TARJETA_CREDITO_NBCH para poder procesar el archivo.", vbNewLine), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)

                                End If
                            End If


                        ElseIf elExt.ToLower.Contains(".xls") Then


                            ' DM87 and DM88 are mutually exclusive, because DM88 is set only when
                            ' the name does not end in 02833.xls. The compania and financiera
                            ' tests use Contains, which is case-sensitive.
                            Dim DM87 As Boolean = False
                            Dim DM88 As Boolean = False
                            If Microsoft.VisualBasic.Right(elNombre, 9) = "02833.xls" Then DM87 = True
                            Dim dtDatos As New DataTable

                            Dim objDataSet As New DataSet

                            If DM87 Then
                                ' DM87 files read the sheet pagpa, DM88 files read Hoja1, and
                                ' other files read the default Sheet1. The Jet retry below uses
                                ' the same sheet, except that for other files it takes the first
                                ' sheet listed by the schema.
                                objDataSet = CargarExcel(item, "pagpa")
                            ElseIf elNombre.Contains("compania") Or elNombre.Contains("financiera") Then
                                DM88 = True
                                objDataSet = CargarExcel(item, "Hoja1")
                            Else
                                objDataSet = CargarExcel(item)
                            End If

                            ' ACE is tried first. A Nothing result, whether from a failed open or
                            ' a failed read, falls back to the Jet provider.
                            If objDataSet Is Nothing Then
                                If DM87 Then
                                    objDataSet = CargarExcelConJet(item, "pagpa")
                                ElseIf DM88 Then
                                    objDataSet = CargarExcelConJet(item, "Hoja1")
                                Else
                                    objDataSet = CargarExcelConJet(item)
                                End If
                            End If


                            Try
                                If Not IsNothing(objDataSet) Then
                                    ' Only the first table is used; a DataSet filled by one SELECT
                                    ' holds just one table.
                                    dtDatos = objDataSet.Tables(0)


                                    ' Detecto si es un archivo de rendición de Débito Directo de VELVETIX (Banco Columbia).
                                    ' El archivo llega como .xls y antes se unificaba manualmente a .csv. Ahora se procesa
                                    ' directamente desde el .xls que descarga el banco mensualmente.
                                    If EsRendicionColumbia(dtDatos) Then
                                        Dim errorRendicionColumbia As Boolean = False
                                        ImportarArchivoRendicionColumbia(dtDatos, item, errorRendicionColumbia)
                                        AvisarErroresRendicionColumbia(errorRendicionColumbia)
                                    ElseIf DM87 Then
                                        'ATENCION...EN LA CARGA DE EXCEL LA ULTIMA FILA ME ESTA TRAYENDO UNA LINEA INVALIDA Y CORRECTA AL MISMO TIEMPO
                                        'SE RECORREN SOBRE LOS REGISTROS VALIDOS PARA LA 8.7 (CONVENIOS) Y SE VA CARGANDO LA BASE DE DATOS, ESTOS REGISTROS
                                        ImportarArchivoExcelMACRO(dtDatos, item, Nothing)
                                    ElseIf DM88 Then
                                        ImportarArchivoCompaniaFinanciera(dtDatos, item)
                                    Else
                                        ' Cobranza de Débito Directo NBCH: si los primeros 15 caracteres del nombre
                                        ' terminan con el código de servicio configurado, el archivo se procesa con
                                        ' un procesador dedicado en lugar del de tarjetas.
                                        Dim esProcdroguCordobaNBCH As Boolean = False
                                        ' Names shorter than 15 characters skip this test and go
                                        ' to the card importer. For example, with a service code
                                        ' of 4567, a name whose first 15 characters are
                                        ' XXXXXXXXXXX4567 selects the NBCH direct-debit processor.
                                        If elNombre.Length >= 15 Then
                                            Dim codServicioNbch As String = modEntities.cfg_Configuracion.Param_CODIGO_SERVICIO_DD_NBCH
                                            If elNombre.Substring(0, 15).EndsWith(codServicioNbch) Then
                                                esProcdroguCordobaNBCH = True
                                            End If
                                        End If

                                        If esProcdroguCordobaNBCH Then
                                            ProcesarArchivoNBCH_DD(dtDatos, item)
                                        Else
                                            ImportarArchivoTarjeta(dtDatos, item)
                                        End If
                                    End If
                                Else
                                    ' Both providers returned Nothing, so the file is reported and
                                    ' skipped.
                                    MessageBox.Show(String.Format("No se pudo leer el archivo {0}. Por favor, verifique que el formato del archivo sea correcto.", elNombre), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            Catch ex As Exception
                                ' An error here is reported and abandons only this file; the loop
                                ' continues with the next one.
                                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try

                        ElseIf elExt.Contains(".lis") OrElse elExt.ToLower.Contains(".txt") Then

                            ' The name prefixes are compared ignoring case: pagpa goes to the
                            ' MACRO collection import, rev goes to the reversion import. The
                            ' .lis extension test here is case-sensitive.
                            If elNombre.Substring(0, 5).ToLower = "pagpa" OrElse elNombre.Substring(0, 3).ToLower = "rev" Then

                                ' The whole file is read into memory at once, unlike in the
                                ' line-by-line branches, and no procesado filter applies.
                                Dim LineasLis() As String = IO.File.ReadAllLines(item)

                                Try
                                    If elNombre.Substring(0, 5).ToLower = "pagpa" Then
                                        ImportarArchivoExcelMACRO(Nothing, item, LineasLis)
                                    ElseIf elNombre.Substring(0, 3).ToLower = "rev" Then
                                        ImportarArchivoReversionMacro(item, LineasLis)
                                    Else
                                        MessageBox.Show(String.Format("El archivo {0} no se corresponde con un archivo de cobranza (pagna) o de reversion (rev)", elNombre), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End Try


                            End If


                        ElseIf (elExt.Contains(".246") Or elExt.Contains(".023")) AndAlso elNombre.Substring(0, 3).ToUpper = "ORI" Then

                            ' Only the ORI name prefix is compared ignoring case; the .246 and
                            ' .023 extension tests are case-sensitive. Lines starting with D are
                            ' imported, and all other lines are ignored.
                            Using objReader As New StreamReader(item, System.Text.Encoding.Default)
                            Dim sLine As String = ""
                            Dim elTexto As String = My.Computer.FileSystem.ReadAllText(item)
                            frmWait = modFunciones.FuncUtiles.FormularioProgreso(Barra, Label)
                            Barra.Maximum = elTexto.Length
                            frmWait.Show()
                            Do While (sLine IsNot Nothing)

                                If sLine.Length > 1 Then
                                    If sLine.Substring(0, 1) = "D" Then
                                        ImportarArchivoPatagonia(sLine, item)
                                    End If


                                End If


                                Barra.Value += sLine.Length

                                Label.Text = "Cargando Archivo: " & Math.Round((Barra.Value * 100) / Barra.Maximum, 2) & "%"
                                Application.DoEvents()


                                sLine = objReader.ReadLine()

                            Loop
                            End Using
                            frmWait.Close()

                        ElseIf elExt.Contains(".deb") Then

                            ' The .deb extension test is case-sensitive. Only lines starting with
                            ' 21 are passed to the Rio direct-debit importer, and no procesado
                            ' filter applies.
                            Using objReader As New StreamReader(item, System.Text.Encoding.Default)
                            Dim sLine As String = ""
                            Dim elTexto As String = My.Computer.FileSystem.ReadAllText(item)
                            frmWait = modFunciones.FuncUtiles.FormularioProgreso(Barra, Label)
                            Barra.Maximum = elTexto.Length
                            frmWait.Show()
                            Do While (sLine IsNot Nothing)

                                If sLine.Length > 1 Then
                                    If sLine.Substring(0, 2) = "21" Then
                                        ImportarArchivoBcoRioDebitoDirecto(sLine, item)
                                    End If
                                End If


                                Barra.Value += sLine.Length

                                Label.Text = "Cargando Archivo:" & Math.Round((Barra.Value * 100) / Barra.Maximum, 2) & "%"
                                Application.DoEvents()


                                sLine = objReader.ReadLine()

                            Loop
                            End Using
                            frmWait.Close()


                        ElseIf elExt.ToLower.Contains(".rendi") Then

                            ' A .rendi file reaches this branch only when its name starts with
                            ' DCURU, because the first branch already takes the others. Here,
                            ' lines starting with D go to ImportarArchivoSuperville.
                            If elNombre.Substring(0, 5).ToUpper = "DCURU" Then

                                Using objReader As New StreamReader(item, System.Text.Encoding.Default)
                                Dim sLine As String = ""
                                Dim elTexto As String = My.Computer.FileSystem.ReadAllText(item)
                                frmWait = modFunciones.FuncUtiles.FormularioProgreso(Barra, Label)
                                Barra.Maximum = elTexto.Length
                                frmWait.Show()
                                Do While (sLine IsNot Nothing)

                                    If sLine.Length > 1 Then
                                        If sLine.Substring(0, 1) = "D" Then
                                            ImportarArchivoSuperville(sLine, item)
                                        End If
                                    End If


                                    Barra.Value += sLine.Length

                                    Label.Text = "Cargando Archivo:" & Math.Round((Barra.Value * 100) / Barra.Maximum, 2) & "%"
                                    Application.DoEvents()


                                    sLine = objReader.ReadLine()

                                Loop
                                End Using
                                frmWait.Close()

                            End If
                            ' Rendición de Débito Directo de VELVETIX (Banco Columbia) en formato .csv (coma como separador).
                            ' El archivo llega nombrado <fecha>.csv; el nombre va cambiando mes a mes y estandarizarlo
                            ' era un quilombo, por eso se identifica por el contenido de las columnas que lo caracteriza.
                        ElseIf elExt.ToLower.Contains(".csv") Then

                            ' Same procesado filter as the fixed-width text branch.
                            If (Not Procesado And Not item.ToLower.Contains("procesado")) Or (Procesado And item.ToLower.Contains("procesado")) Then

                                ' Here a Nothing table means the csv lacks the Columbia columns,
                                ' and the user is told which headers are expected. The fixed-width
                                ' branch, by contrast, falls back to its own parsing without any
                                ' message.
                                Dim dtRendicionColumbia As System.Data.DataTable = CargarRendicionColumbiaDesdeCsv(item)

                                If Not dtRendicionColumbia Is Nothing Then
                                    Dim errorRendicionColumbia As Boolean = False
                                    ImportarArchivoRendicionColumbia(dtRendicionColumbia, item, errorRendicionColumbia)
                                    AvisarErroresRendicionColumbia(errorRendicionColumbia)
                                Else
                                    MessageBox.Show(String.Format("El archivo {0} no tiene el formato de la rendición de Débito Directo de VELVETIX (Banco Columbia).{1}{2}Se esperan las columnas ID OPERACION, ID SECUNDARIO y RESULTADO en la primera fila.", elNombre, vbNewLine, vbNewLine), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If

                        End If


                    Next

                Catch ex As Exception
                    ' Any exception not caught for a single file ends the whole loop. The last
                    ' wait form built is closed, the message is shown, and the remaining files are
                    ' not processed.
                    frmWait.Close()
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads one sheet through the ACE OLE DB provider, treating the first row as column names
    ''' (HDR=YES). It returns Nothing when the connection cannot open, for instance when the
    ''' provider is not installed, or when the SELECT fails. Callers take Nothing as the cue to
    ''' retry with CargarExcelConJet.
    ''' </summary>
    Public Shared Function CargarExcel(ByVal archivo As String, Optional ByVal Sheet As String = "Sheet1") As DataSet
        Dim objConn As New OleDb.OleDbConnection
        Dim objCmdSelect As OleDb.OleDbCommand
        Dim objAdapter1 As OleDb.OleDbDataAdapter
        Dim objDataSet As DataSet


        'TRAERLO POR COMMAND..y no por connection..porque va real time, frente a si se borraron los registros y no compacto la db
        objConn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & archivo & ";Extended Properties=""Excel 8.0;HDR=YES"";"

        Dim psheet As String = Sheet

        Try
            objConn.Open()
        Catch ex As Exception
            Return Nothing
        End Try

        ' The sheet name gets a trailing $ inside brackets, which is how these providers address a
        ' whole worksheet: Sheet1 becomes [Sheet1$].
        objCmdSelect = New OleDb.OleDbCommand((Convert.ToString("SELECT * FROM [") & psheet) + "$]", objConn)

        objAdapter1 = New OleDb.OleDbDataAdapter()
        objAdapter1.SelectCommand = objCmdSelect

        objDataSet = New DataSet

        Try
            objAdapter1.Fill(objDataSet)
            Return objDataSet
        Catch ex As Exception
            Return Nothing
        Finally
            ' Closed in Finally so the file is released both on success and on a failed fill. A
            ' failed Open returns before this block, with nothing to close.
            objConn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Fallback reader that uses the Jet 4.0 provider with IMEX=1, which reads mixed-type columns
    ''' as text. With an empty Sheet it takes the first table name the schema lists, which already
    ''' carries its $ suffix; a given name gets $ appended. Any failure, including a workbook with
    ''' no sheets, returns Nothing.
    ''' </summary>
    Public Shared Function CargarExcelConJet(ByVal archivo As String, Optional ByVal Sheet As String = "") As DataSet
        Dim strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & archivo & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
        Dim conn As New OleDb.OleDbConnection(strConn)
        Dim recordCount As Integer
        Try
            conn.Open()
            Dim hoja As String
            If String.IsNullOrEmpty(Sheet) Then
                hoja = conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing).Rows(0)("TABLE_NAME").ToString()
            Else
                hoja = Sheet + "$"
            End If

            Dim cmdSelect As New OleDb.OleDbCommand("SELECT * FROM [" & hoja & "]", conn)
            Dim adaptador As New OleDb.OleDbDataAdapter(cmdSelect)
            Dim objDataSet As New DataSet
            adaptador.Fill(objDataSet)
            Return objDataSet
        Catch ex As Exception
            ' No tire el popup aquí: el llamador ya intentó el fallback y, si pudo,
            ' parseo los datos correctamente. Un MessageBox acá deja un diálogo
            ' huérfano clavado aunque el flujo siga y muestre un resumen final.
            Return Nothing
        Finally
            ' Runs on both paths so the workbook is released even when the schema lookup or fill
            ' throws.
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Holds the collection returned by GetFiles for the last folder chosen. It is typed as Object,
    ''' so the For Each over it binds late.
    ''' </summary>
    Private _ArchivosAProcesar As Object
    Public Property ArchivosAProcesar() As Object
        Get
            Return _ArchivosAProcesar
        End Get
        Set(ByVal value As Object)
            _ArchivosAProcesar = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the path chosen in the last confirmed dialog, stored in an Object property.
    ''' </summary>
    Private _DirectorioProcesar As Object
    Public Property DirectorioProcesar() As Object
        Get
            Return _DirectorioProcesar
        End Get
        Set(ByVal value As Object)
            _DirectorioProcesar = value
        End Set
    End Property

    ' Constantes de las columnas del archivo de rendición de Débito Directo de VELVETIX (Banco Columbia).
    ' El archivo llega como .xls (o .csv) por mes; el nombre va cambiando y estandarizarlo era un
    ' quilombo, por eso se identifica por el contenido de las columnas que lo caracteriza.
    Private Const COL_COLUMBIA_ID_DEBITO As String = "IDDEBITO"
    ''' <summary>
    ''' These column names are upper case without spaces, while the csv error message names the same
    ''' headers with spaces, such as ID OPERACION.
    ''' </summary>
    Private Const COL_COLUMBIA_ID_OPERACION As String = "IDOPERACION"
    Private Const COL_COLUMBIA_ID_SECUNDARIO As String = "IDSECUNDARIO"
    Private Const COL_COLUMBIA_CBU As String = "CBU"
    Private Const COL_COLUMBIA_FECHA_DEBITO As String = "FECHADEDEBITO"
    Private Const COL_COLUMBIA_FECHA_RECHAZO As String = "FECHARECHAZO"
    Private Const COL_COLUMBIA_RESULTADO As String = "RESULTADO"
    Private Const COL_COLUMBIA_CODIGO_RESULTADO As String = "CODIGORESULTADO"
    Private Const COL_COLUMBIA_ENVIADO As String = "ENVIADO"
    Private Const COL_COLUMBIA_IMPORTE_COBRADO As String = "IMPORTECOBRADO"
    Private Const COL_COLUMBIA_COSTO_OPERATIVO As String = "COSTOOPERATIVO"


    ''' <summary>
    ''' Does nothing. Each list property creates its own list on first read, and the file properties
    ''' stay Nothing until ImportarArchivo sets them.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
