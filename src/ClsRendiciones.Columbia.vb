Imports modEntities

Partial Friend Class ClsRendiciones : Inherits ClsMain

    Private Shared Function NormalizarTextoColumbia(texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        ' FormD splits accented letters into a base letter plus a non-spacing mark, which the loop
        ' drops along with spaces and punctuation. Example: "Fecha de Débito" → "FECHADEDEBITO".
        Dim s = texto.Normalize(System.Text.NormalizationForm.FormD)
        Dim sb As New System.Text.StringBuilder
        For Each c In s
            Dim cat As System.Globalization.UnicodeCategory = System.Globalization.CharUnicodeInfo.GetUnicodeCategory(c)
            If cat <> System.Globalization.UnicodeCategory.NonSpacingMark AndAlso Char.IsLetterOrDigit(c) Then
                sb.Append(Char.ToUpperInvariant(c))
            End If
        Next
        Return sb.ToString()
    End Function

    Private Shared Function BuscarColumnaColumbia(T As DataTable, titulo As String) As DataColumn
        If T Is Nothing Then Return Nothing
        ' Comparación exacta sobre el nombre normalizado (mayúsculas).
        For Each col As DataColumn In T.Columns
            ' The exact pass runs first so that a column whose normalized name equals the title
            ' wins over an earlier column that merely starts with it. Titles must already be
            ' normalized, as the constants are.
            If NormalizarTextoColumbia(col.ColumnName) = titulo Then Return col
        Next
        ' Si no hay coincidencia exacta, se acepta una columna cuyo nombre
        ' normalizado comience con el título buscado.
        For Each col As DataColumn In T.Columns
            ' Only prefixes count: "CODIGORESULTADO" does not satisfy a search for "RESULTADO".
            If NormalizarTextoColumbia(col.ColumnName).StartsWith(titulo) Then Return col
        Next
        Return Nothing
    End Function

    Private Shared Function EsRendicionColumbia(T As DataTable) As Boolean
        If T Is Nothing OrElse T.Columns.Count = 0 Then Return False
        ' El archivo de Columbia se identifica por sus columnas: trae la
        ' referencia de operación, el resultado y algún identificador de pago.
        If BuscarColumnaColumbia(T, COL_COLUMBIA_ID_OPERACION) Is Nothing Then Return False
        If BuscarColumnaColumbia(T, COL_COLUMBIA_RESULTADO) Is Nothing Then Return False
        ' Either payment identifier is enough. A file with ID OPERACION and RESULTADO but neither
        ' of these is not taken as Columbia.
        If BuscarColumnaColumbia(T, COL_COLUMBIA_ID_SECUNDARIO) Is Nothing AndAlso
           BuscarColumnaColumbia(T, COL_COLUMBIA_ID_DEBITO) Is Nothing Then Return False
        Return True
    End Function

    Private Shared Function SepararCamposCsv(linea As String, separador As Char) As List(Of String)
        Dim campos As New List(Of String)
        Dim actual As New Text.StringBuilder
        Dim enComillas As Boolean = False
        For i As Integer = 0 To linea.Length - 1
            Dim c As Char = linea(i)
            If enComillas Then
                If c = """"c Then
                    If i + 1 < linea.Length AndAlso linea(i + 1) = """"c Then
                        ' comillas escapadas ("")
                        actual.Append(""""c)
                        ' Advancing the loop counter skips the second quote of the pair. Example
                        ' with ';': "a;b";"c""d" gives a;b and c"d.
                        i += 1
                    Else
                        enComillas = False
                    End If
                Else
                    actual.Append(c)
                End If
            Else
                If c = """"c Then
                    enComillas = True
                ElseIf c = separador Then
                    ' The whole field is trimmed, so spaces at the edges of quoted text are lost
                    ' as well.
                    campos.Add(actual.ToString().Trim())
                    actual.Length = 0
                Else
                    actual.Append(c)
                End If
            End If
        Next
        ' The last field is always added, so an empty line still yields one empty field and a
        ' trailing separator yields a final empty field.
        campos.Add(actual.ToString().Trim())
        Return campos
    End Function

    Public Shared Function CargarCsv(archivo As String) As DataTable
        Dim lineas As String() = IO.File.ReadAllLines(archivo, System.Text.Encoding.UTF8)
        Dim T As New DataTable

        ' Buscar la primera línea no vacía: tiene las columnas
        Dim idxCabecera As Integer = -1
        For i As Integer = 0 To lineas.Length - 1
            If Not String.IsNullOrWhiteSpace(lineas(i)) Then
                idxCabecera = i
                Exit For
            End If
        Next
        ' A file with only blank lines gives a table with no columns, which EsRendicionColumbia
        ' rejects.
        If idxCabecera < 0 Then Return T

        ' Detectar el separador por la cantidad de columnas que produce en el encabezado
        Dim separador As Char = ";"c
        Dim maxColumnas As Integer = 0
        For Each candidato As Char In {";"c, ","c, ControlChars.Tab}
            Dim cantidad As Integer = SepararCamposCsv(lineas(idxCabecera), candidato).Count
            ' The strict comparison keeps the earlier candidate on a tie, so ';' wins when every
            ' candidate gives the same count, as with a single-column header.
            If cantidad > maxColumnas Then
                maxColumnas = cantidad
                separador = candidato
            End If
        Next

        ' Columnas
        Dim cabecera As List(Of String) = SepararCamposCsv(lineas(idxCabecera), separador)
        For i As Integer = 0 To cabecera.Count - 1
            Dim nombre As String = cabecera(i)
            ' Empty header cells are named by their 1-based position, so the third becomes
            ' "Columna3".
            If nombre = "" Then nombre = "Columna" & (i + 1)
            ' Evitar nombres duplicados
            Dim base As String = nombre
            Dim idx As Integer = 1
            While T.Columns.Contains(nombre)
                idx += 1
                ' Repeats get "_2", "_3" and so on, while the first keeps the plain name and is
                ' the one an exact search finds.
                nombre = base & "_" & idx
            End While
            Dim col As New DataColumn(nombre, GetType(String))
            T.Columns.Add(col)
        Next

        ' Llenado de las filas
        For i As Integer = idxCabecera + 1 To lineas.Length - 1
            If String.IsNullOrWhiteSpace(lineas(i)) Then Continue For
            Dim campos = SepararCamposCsv(lineas(i), separador)
            Dim nRow As DataRow = T.NewRow
            ' Fields beyond the header are dropped. Missing ones stay DBNull, which
            ' ParseImporteColumbia and ParseFechaColumbia treat as empty.
            For i2 As Integer = 0 To Math.Min(campos.Count, T.Columns.Count) - 1
                nRow(i2) = campos(i2)
            Next
            T.Rows.Add(nRow)
        Next
        Return T
    End Function

    Private Shared Function CargarRendicionColumbiaDesdeCsv(archivo As String) As DataTable
        ' Lee el .csv y solo lo devuelve cuando su contenido es el de una
        ' rendición del Banco Columbia; ante cualquier fallo de lectura o parseo
        ' devuelve Nothing.
        Try
            Dim T As DataTable = CargarCsv(archivo)
            If EsRendicionColumbia(T) Then Return T
        Catch
            ' El archivo no es un CSV legible: no es una rendición de Columbia
        End Try
        Return Nothing
    End Function

    ' Convierte el importe que trae el archivo —texto que puede venir con
    ' separadores de miles ('.' o ',') y de decimales— a su valor numérico.
    ' Se normaliza quitando el separador de miles y tratando el otro
    ' separador como decimal.
    ' Ejemplo: "1,234.56" → 1234.56, "1.234,56" → 1234.56, "12.345.678,90" → 12345678.90.
    Private Shared Function ParseImporteColumbia(valor As Object) As Decimal
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return 0
        If TypeOf valor Is Decimal Then Return CDec(valor)
        If TypeOf valor Is Double Then Return CDec(CDbl(valor))
        If TypeOf valor Is Single Then Return CDec(CSng(valor))
        If TypeOf valor Is Long Then Return CDec(CLng(valor))
        If TypeOf valor Is Integer Then Return CDec(CInt(valor))

        Dim texto As String = valor.ToString().Trim().Replace(" ", "").Replace("$", "")
        If texto = "" Then Return 0

        Dim posPunto As Integer = texto.LastIndexOf("."c)
        Dim posComa As Integer = texto.LastIndexOf(","c)
        Dim decimalSep As String = ""
        If posPunto >= 0 AndAlso posComa >= 0 Then
            decimalSep = If(posPunto > posComa, ".", ",")
        ElseIf posPunto >= 0 Then
            ' With only one kind of separator, it counts as decimal only when it appears once and
            ' is not followed by exactly three digits. Examples: "1.5" → 1.5, "1.234" → 1234,
            ' "1,234" → 1234, "1.2345" → 1.2345, "1.234.567" → 1234567.
            If texto.Split("."c).Length = 2 AndAlso texto.Length - posPunto - 1 <> 3 Then decimalSep = "."
        ElseIf posComa >= 0 Then
            If texto.Split(","c).Length = 2 AndAlso texto.Length - posComa - 1 <> 3 Then decimalSep = ","
        End If

        Dim valorNumerico As String
        If decimalSep = "" Then
            valorNumerico = texto.Replace(".", "").Replace(",", "")
        Else
            Dim miles As String = If(decimalSep = ".", ",", ".")
            valorNumerico = texto.Replace(miles, "").Replace(decimalSep, ".")
        End If

        Dim resultado As Decimal
        ' NumberStyles.Any accepts a leading sign, so "-12,50" → -12.50.
        If Decimal.TryParse(valorNumerico, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, resultado) Then
            Return resultado
        End If
        ' Text that still does not parse returns 0, the same as an empty cell, so callers cannot
        ' tell a missing amount from an unreadable one.
        Return 0
    End Function

    ' Convierte la fecha que trae el archivo —texto en distintos formatos, salvo
    ' que ya venga como objeto fecha— a un Nullable(Of DateTime). Los formatos
    ' probados cubren dd/mm/aaaa (con y sin ceros), dd-mm-aaaa, aaaa-mm-dd y
    ' aaaammdd. Si no se reconoce, devuelve Nothing.
    Private Shared Function ParseFechaColumbia(valor As Object) As Nullable(Of DateTime)
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return Nothing
        If TypeOf valor Is DateTime Then Return CDate(valor)
        Dim texto As String = valor.ToString().Trim()
        If texto = "" Then Return Nothing
        Dim formatos As String() = {"dd/MM/yyyy", "d/M/yyyy", "dd-MM-yyyy", "d-M-yyyy", "yyyy-MM-dd", "yyyyMMdd", "dd/MM/yy", "dd/MM/yyyy HH:mm:ss"}
        Dim fecha As DateTime
        ' The fixed formats are tried before the current culture, so an ambiguous "03/04/2024" is
        ' always read day-first as 3 April, whatever the regional settings. Only text matching
        ' none of them falls back to the culture.
        If DateTime.TryParseExact(texto, formatos, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fecha) Then Return fecha
        If DateTime.TryParse(texto, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, fecha) Then Return fecha
        Return Nothing
    End Function

    ' Arma el texto del motivo de rechazo a partir del código y la descripción
    ' del resultado del archivo. Se busca primero el código en el catálogo de
    ' errores de los bancos (SeleccionarErrorBcos); si no figura, se usa el texto
    ' que informa el banco, prefijado por el código que trajo el archivo.
    Private Function DescripcionRechazoColumbia(codigo As String, resultado As String) As String
        Dim motivo As String = ""
        If codigo <> "" Then
            motivo = SeleccionarErrorBcos(codigo)
            ' The catalog's "OTRO" counts as not found, so the bank's own text is used instead.
            If motivo = "OTRO" Then motivo = ""
        End If
        If motivo = "" Then motivo = resultado.Trim()
        If motivo = "" Then motivo = "Rechazado"
        ' Si el motivo no incluye el código, se lo antepone.
        If codigo <> "" AndAlso Not NormalizarTextoColumbia(motivo).StartsWith(NormalizarTextoColumbia(codigo)) Then
            motivo = codigo & " - " & motivo
        End If
        Return motivo
    End Function

    Private Shared Function FilaColumbia(fila As DataRow, col As DataColumn) As Object
        ' An absent optional column reads as Nothing, which the parsers turn into empty, 0 or no
        ' date.
        If col Is Nothing Then Return Nothing
        Return fila(col)
    End Function

    Private Shared Sub AvisarErroresRendicionColumbia(huboErrores As Boolean)
        ' Advierte si la importación dejó algo sin procesar y por eso se registró
        ' en el archivo de errores del Escritorio.
        If Not huboErrores Then Return
        MessageBox.Show(
            String.Format("Se encontraron errores durante la importación de la rendición de Banco Columbia. Revisá el archivo con el detalle en el escritorio:{0}{1}Errores_Columbia_{2}.txt", vbCrLf, vbCrLf, FechaHoy.ToString("dd-MM-yyyy")),
            "Importación con errores", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ' Procesa una tabla ya cargada con los datos que trae el archivo de
    ' rendición y vuelca cada fila en lstArchivoRespBco.
    ' El importe informado para acreditar es el que el banco realmente cobró;
    ' el costo operativo no se contabiliza y solo se informa al usuario.
    Private Sub ImportarArchivoRendicionColumbia(T As DataTable, archivoNombre As String, Optional ByRef huboErrores As Boolean = False)
        Dim archivoErrores As String = String.Format("Errores_Columbia_{0}.txt", FechaHoy.ToString("dd-MM-yyyy"))
        ' Errors are appended, so every import run on the same day writes to the same file.
        Dim pathErrores As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & archivoErrores
        ' The early returns below leave this False even though nothing was imported.
        huboErrores = False

        ' Columnas del archivo que utiliza el Banco Columbia
        Dim colIdOperacion As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_ID_OPERACION)
        Dim colIdSecundario As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_ID_SECUNDARIO)
        Dim colIdDebito As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_ID_DEBITO)
        Dim colCbu As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_CBU)
        Dim colFechaDebito As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_FECHA_DEBITO)
        Dim colFechaRechazo As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_FECHA_RECHAZO)
        Dim colResultado As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_RESULTADO)
        Dim colCodigoResultado As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_CODIGO_RESULTADO)
        Dim colEnviado As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_ENVIADO)
        Dim colImporteCobrado As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_IMPORTE_COBRADO)
        Dim colCostoOperativo As DataColumn = BuscarColumnaColumbia(T, COL_COLUMBIA_COSTO_OPERATIVO)

        ' Cuenta de crédito configurada para el Banco Columbia
        Dim idCuentaCreditoColumbia As Integer = cfg_Configuracion.Param_CTA_CREDITO_BANCO_COLUMBIA
        If idCuentaCreditoColumbia <= 0 Then
            MessageBox.Show("No se encuentra configurada la cuenta de crédito del Banco Columbia para procesar la rendición." & vbCrLf & "Por favor, configure el parámetro CTA_CREDITO_BANCO_COLUMBIA con la cuenta bancaria donde VELVETIX acredita la liquidación.", "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Precargo las facturas afectadas para evitar consultar una por una
        Dim idsFacturas As New List(Of Integer)
        For Each row As DataRow In T.Rows
            ' Values that are zero or non-numeric after trimming leading zeros are left out, and
            ' each invoice is queried once.
            Dim idOperacion As String = ParseStringSafe(FilaColumbia(row, colIdOperacion)).TrimStart("0"c)
            Dim idNumericoOperacion As Integer
            If Integer.TryParse(idOperacion, idNumericoOperacion) AndAlso idNumericoOperacion > 0 AndAlso Not idsFacturas.Contains(idNumericoOperacion) Then
                idsFacturas.Add(idNumericoOperacion)
            End If
        Next
        ' No row is recorded when no ID OPERACION is valid, not even rows that carry only a CBU.
        If idsFacturas.Count = 0 Then
            MessageBox.Show(String.Format("El archivo {0} no tiene registros con un ID OPERACION válido.", IO.Path.GetFileName(archivoNombre)), "Atención", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim lstFacturas As List(Of factura) = factura.FillListByIds(idsFacturas, getConn)

        ' ID SECUNDARIO ya importados, para detectar filas duplicadas dentro del archivo
        Dim idsSecundariosVistos As New List(Of String)
        ' Total que el banco informa como costo operativo: no se descuenta de
        ' los pagos, que se aplican por el importe cobrado a cada cliente.
        Dim totalCostoOperativo As Decimal = 0

        'Recorrido de filas
        For Each mRow As DataRow In T.Rows
            Dim idOperacionDato As String = ParseStringSafe(FilaColumbia(mRow, colIdOperacion))
            Dim idSecundarioDato As String = ParseStringSafe(FilaColumbia(mRow, colIdSecundario))
            Dim cbuDato As String = ParseStringSafe(FilaColumbia(mRow, colCbu))

            ' El ID OPERACION identifica la factura; si no trae un número válido
            ' ni un CBU, la fila se ignora
            Dim facturaId As Integer
            ' Zeros are trimmed the same way as in the preload loop, so every ID OPERACION
            ' recognized here was part of the batch query. Changing one rule without the other
            ' sends valid invoices to the R999 branch. Example: "000123" becomes 123.
            Dim facturaReconocida As Boolean = Integer.TryParse(idOperacionDato.TrimStart("0"c), facturaId) AndAlso facturaId > 0
            If Not facturaReconocida AndAlso cbuDato = "" Then Continue For

            Dim nRendicion As New ArchivoRespBco
            Try
                With nRendicion
                    .NombreArchivo = archivoNombre
                    .DescripcionConvenio = "BANCO COLUMBIA"
                    .CuentaCredito = idCuentaCreditoColumbia
                    .Cbu = cbuDato
                    .Opcional1 = idSecundarioDato
                    .Opcional2 = ParseStringSafe(FilaColumbia(mRow, colIdDebito))
                    .FechaRendicion = FechaHoy

                    ' Referencia de operación inválida: error que imposibilita registrar el detalle
                    If Not facturaReconocida Then
                        .ErrorEntidad = "SI"
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = String.Format("ID OPERACION inválido: {0} (ID SECUNDARIO {1})", idOperacionDato, idSecundarioDato)
                        My.Computer.FileSystem.WriteAllText(pathErrores, .DescripcionConfirmacion & vbCrLf & vbCrLf, True)
                        huboErrores = True
                        lstArchivoRespBco.Add(nRendicion)
                        ' Each early exit adds the row itself because Continue For skips the Add
                        ' at the end of the loop. Dropping that Add loses the row, and also adding
                        ' it after the Try would record it twice.
                        Continue For
                    End If

                    .FacturaId = facturaId

                    ' La referencia informada por el banco no corresponde a una factura del sistema
                    If Not lstFacturas.Exists(Function(i) i.id = facturaId) Then
                        .ErrorEntidad = "SI"
                        .Confirmado = "NO"
                        .CodigoConfirmacion = "R999"
                        .DescripcionConfirmacion = SeleccionarErrorBcos("R999") & String.Format(" ({0})", facturaId)
                        My.Computer.FileSystem.WriteAllText(pathErrores, .DescripcionConfirmacion & vbCrLf & vbCrLf, True)
                        huboErrores = True
                        lstArchivoRespBco.Add(nRendicion)
                        Continue For
                    End If
                    .Factura = lstFacturas.Find(Function(i) i.id = facturaId)
                    .Entidad.FillByEntidad(.Factura.entidad_id, ClsVariablesSesion.Instancia.getConn)

                    ' Cuenta del convenio, tomada de la forma de pago registrada para la factura
                    If .Factura.lst_Pago.Any Then
                        .CuentaConvenio = .Factura.lst_Pago.First().Forma_pago.cuenta_id
                    Else
                        .CuentaConvenio = ""
                        .ErrorEntidad = "SI"
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = String.Format("La factura id={0} no tiene formas de pago registradas.", facturaId)
                        My.Computer.FileSystem.WriteAllText(pathErrores, .DescripcionConfirmacion & vbCrLf & vbCrLf, True)
                        huboErrores = True
                        lstArchivoRespBco.Add(nRendicion)
                        Continue For
                    End If

                    ' Resultado y código de respuesta informados por el banco
                    Dim resultadoDato As String = ParseStringSafe(FilaColumbia(mRow, colResultado))
                    Dim codigoResultadoDato As String = ParseStringSafe(FilaColumbia(mRow, colCodigoResultado)).ToUpperInvariant()
                    Dim resultadoNorm As String = NormalizarTextoColumbia(resultadoDato)
                    Dim importeEnviado As Decimal = ParseImporteColumbia(FilaColumbia(mRow, colEnviado))
                    ' Without an IMPORTE COBRADO column the sent amount is used. With the column
                    ' present, an empty or unreadable cell parses to 0 and falls into the
                    ' unconfirmed branch below.
                    Dim importeCobrado As Decimal = If(colImporteCobrado Is Nothing, importeEnviado, ParseImporteColumbia(FilaColumbia(mRow, colImporteCobrado)))
                    Dim fechaDebito As Nullable(Of DateTime) = ParseFechaColumbia(FilaColumbia(mRow, colFechaDebito))
                    Dim fechaRechazo As Nullable(Of DateTime) = ParseFechaColumbia(FilaColumbia(mRow, colFechaRechazo))
                    ' The cost is summed only for rows that reach this point, so rows stopped
                    ' earlier for ID, invoice or payment form add nothing. Duplicated rows are
                    ' still summed, since the duplicate check comes later.
                    totalCostoOperativo += ParseImporteColumbia(FilaColumbia(mRow, colCostoOperativo))

                    ' Se considera cobrado si el resultado comienza con "COBRAD", o si
                    ' viene en blanco sin código de rechazo (R00, 000 o sin código).
                    Dim cobrado As Boolean = resultadoNorm.StartsWith("COBRAD") OrElse
                                             (resultadoNorm = "" AndAlso (codigoResultadoDato = "" OrElse codigoResultadoDato = "R00" OrElse codigoResultadoDato = "000"))

                    .CodigoConfirmacion = codigoResultadoDato

                    ' This test must stay before the plain cobrado branch. A collection reported
                    ' with a zero or negative amount is left unconfirmed at the sent amount
                    ' instead of being confirmed for nothing. ErrorEntidad is not set here.
                    If cobrado AndAlso importeCobrado <= 0 Then
                        ' Informado como cobrado pero sin importe: queda sin confirmar
                        ' para revisar el archivo
                        .Confirmado = "NO"
                        .Importe = importeEnviado
                        .FechaRendicion = If(fechaDebito.HasValue, fechaDebito.Value, FechaHoy)
                        .DescripcionConfirmacion = String.Format("Informado como cobrado pero sin IMPORTE COBRADO (enviado: {0})", importeEnviado)
                        My.Computer.FileSystem.WriteAllText(pathErrores, .DescripcionConfirmacion & String.Format(" - factura {0}", facturaId) & vbCrLf & vbCrLf, True)
                        huboErrores = True
                    ElseIf cobrado Then
                        ' Cobro confirmado por el importe cobrado
                        .Confirmado = "SI"
                        .Importe = importeCobrado
                        .FechaRendicion = If(fechaDebito.HasValue, fechaDebito.Value, FechaHoy)
                        .DescripcionConfirmacion = ""
                    Else
                        ' Resultado distinto de cobrado: rechazo, con el motivo informado
                        .Confirmado = "NO"
                        ' Se mantiene el importe que se esperaba debitar.
                        .Importe = importeEnviado
                        ' Rejection date first, then debit date, then today.
                        .FechaRendicion = If(fechaRechazo.HasValue, fechaRechazo.Value, If(fechaDebito.HasValue, fechaDebito.Value, FechaHoy))
                        .DescripcionConfirmacion = DescripcionRechazoColumbia(codigoResultadoDato, resultadoDato)
                    End If

                    ' Si viene el ID SECUNDARIO, se verifica que no esté duplicado en el archivo
                    If idSecundarioDato <> "" Then
                        ' This runs after the outcome is set, so a repeated ID SECUNDARIO
                        ' overrides even a confirmed collection with NO and its own description.
                        ' The first occurrence keeps its result. Only rows that got this far
                        ' register their ID, and the comparison is exact text.
                        If idsSecundariosVistos.Contains(idSecundarioDato) Then
                            .Confirmado = "NO"
                            .DescripcionConfirmacion = String.Format("ID SECUNDARIO duplicado en el archivo ({0}). Se deja sin confirmar para revisar.", idSecundarioDato)
                            My.Computer.FileSystem.WriteAllText(pathErrores, .DescripcionConfirmacion & String.Format(" - factura {0}", facturaId) & vbCrLf & vbCrLf, True)
                            huboErrores = True
                        Else
                            idsSecundariosVistos.Add(idSecundarioDato)
                        End If
                    End If
                End With
            Catch ex As Exception
                ' Ante una falla se deja en el Escritorio un detalle con el problema presentado.
                nRendicion.ErrorEntidad = "SI"
                nRendicion.Confirmado = "NO"
                nRendicion.DescripcionConfirmacion = String.Format("Error inesperado procesando ID OPERACION={0}: {1}", idOperacionDato, ex.Message)
                My.Computer.FileSystem.WriteAllText(pathErrores, nRendicion.DescripcionConfirmacion & vbCrLf & vbCrLf, True)
                huboErrores = True
            End Try
            ' Reached by rows that complete the With block and by rows that failed inside the Try.
            ' Rows that took an early exit never get here.
            lstArchivoRespBco.Add(nRendicion)
        Next

        ' Si el banco informa un costo operativo total, se avisa al usuario:
        ' el sistema no lo registra.
        If totalCostoOperativo > 0 Then
            ' Rounded to two decimals and shown in the current culture's currency format.
            Dim txtCosto As String = String.Format("{0:c}", Math.Round(totalCostoOperativo, 2))
            MessageBox.Show(String.Format("La rendición informa un costo operativo de {0} que el sistema NO contabiliza.{1}{2}Los pagos se aplican por el importe cobrado a cada cliente; el costo de VELVETIX hay que registrarlo aparte como gasto bancario.", txtCosto, vbCrLf, vbCrLf), "Costo operativo", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    Private Function ConvertirADecimal(strImporte) As Decimal
        ' Expects at least two characters. The comma goes before the last two digits and CDec
        ' reads it with the current culture, so "12345" → 123.45 where the comma is the decimal
        ' separator.
        Return CDec(strImporte.Insert(strImporte.Length - 2, ","))
    End Function

End Class
