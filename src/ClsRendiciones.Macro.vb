' Turns bank rendition data into ArchivoRespBco records and appends them to the shared
' lstArchivoRespBco list. One routine takes either a parsed table or raw fixed-width lines, and
' another takes reversal lines; both walk every record and stop at the first failing one. The
' remaining routines each handle one fixed-width line per call. Each one finds the client and
' invoice, reads the amount, takes the accounting accounts from parametro.GetValor, sets a
' rendition date and marks the record Confirmado SI or NO with a description. Some routines append
' lines whose client is unknown and others write them to an error text file on the desktop.
Imports modEntities
Imports modFunciones
Imports MySql.Data.MySqlClient

Partial Class ClsRendiciones
    Inherits ClsMain

#Region "Macro"
    ''' <summary>
    ''' Sistema new macro
    ''' </summary>
    ''' <param name="T"></param>
    ''' <param name="archivoNombre"></param>
    ''' <param name="DatosArchivo"></param>
    ''' <remarks></remarks>
    Private Sub ImportarArchivoExcelMACRO(ByVal T As DataTable, ByVal archivoNombre As String, Optional DatosArchivo As String() = Nothing)
        ' The table path takes precedence: when T is not Nothing, DatosArchivo is ignored even if
        ' it is supplied, and when both are missing or empty nothing is appended.
        If (Not IsNothing(T)) Then
            ' Checks every row before any record is built, so one non-numeric abonado value stops
            ' the import and nothing from this table is appended.
            If (From fila As DataRow In T.Rows Where Not IsNumeric(fila.Item("abonado")) Select fila.Item("abonado")).Any Then
                Throw New Exception("NO SE ENCONTRO LA COLUMNA ABONADO O ALGUNO DE LOS DATOS DE LA COLUMNA NO ES NUMERICO")
            End If
            ' Declared outside the loop so the Catch block can report which abonado was being
            ' processed when a row failed.
            Dim abonado As String = ""
            For Each Fila As DataRow In T.Rows
                Try
                    Dim ArchivoRespBco As New ArchivoRespBco
                    With ArchivoRespBco
                        .NombreArchivo = archivoNombre
                        .FechaRendicion = FechaHoy
                        .CuentaConvenio = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.nombre = "MACRO").cuenta_id
                        ' On this path the account is looked up again for every row, while the
                        ' raw-line path below reads it once before its loop.
                        .CuentaCredito = parametro.GetValor("CTA_CREDITO_MACRO", "11210028", "CUENTA CREDITO DONDE LE DEPOSITAN LAS RENDICIONES DE MACRO")
                        .Cbu = Fila.Item("cuenta")
                        .Importe = Fila.Item("imp_aplic")
                        ' NroFila receives the titular column, not a row counter.
                        .NroFila = Fila.Item("titular")
                        .Entidad = New entidad
                        abonado = ""
                        abonado = Fila.Item("abonado")
                        ' One entity query per row, and it replaces the placeholder entity
                        ' assigned just above. A Nothing result or an id of 0 is handled as client
                        ' not found.
                        .Entidad = entidad.FillByCUIDNI(abonado, False)
                        If IsNothing(.Entidad) OrElse .Entidad.id = 0 Then
                            .Confirmado = "NO"
                            .DescripcionConfirmacion = "No se encontro el Cliente"
                        Else
                            ' Only imp_aplic decides the outcome, and imp_mov and imp_recha only
                            ' feed the text. For example, mov 1000, aplic 0 and recha 1000 give NO
                            ' with "Rechazado: (mov) 1000 - (aplicado) 0 = (rechazado) 1000".
                            If (.Importe > 0) Then
                                .Confirmado = "SI"
                                .DescripcionConfirmacion = "Aplicado: (mov) " & Fila.Item("imp_mov") & " - (aplicado) " & Fila.Item("imp_aplic") & " = (rechazado) " & Fila.Item("imp_recha")
                            Else
                                .Confirmado = "NO"
                                .DescripcionConfirmacion = "Rechazado: (mov) " & Fila.Item("imp_mov") & " - (aplicado) " & Fila.Item("imp_aplic") & " = (rechazado) " & Fila.Item("imp_recha")
                            End If
                        End If
                    End With
                    ' Records are appended in row order, so if a later row throws, the earlier
                    ' rows stay in lstArchivoRespBco.
                    Me.lstArchivoRespBco.Add(ArchivoRespBco)
                Catch ex As Exception
                    ' Any failure in a row ends the whole import at that row, and the message
                    ' carries the abonado being processed.
                    Throw New Exception($"Error con dni {abonado}. {vbNewLine} {ex.Message}")
                End Try
            Next
        ElseIf Not IsNothing(DatosArchivo) AndAlso DatosArchivo.Length > 0 Then
            ' Kept outside the loop so the Catch block can name the document of the failing line.
            Dim dni As String = ""
            ' The credit account and the payment form are resolved once here instead of once per
            ' line.
            Dim CuentaCredito As String = parametro.GetValor("CTA_CREDITO_MACRO", "11210028", "CUENTA CREDITO DONDE LE DEPOSITAN LAS RENDICIONES DE MACRO")
            Dim formaPagoMacro = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.nombre = "MACRO")
            ' Gathers the distinct non-empty document fields (characters 21–31, trimmed) from
            ' every line and loads the matching entities in one call, so the loop can match them
            ' in memory. A line shorter than 32 characters makes Substring throw here, before the
            ' progress window exists.
            Dim entidades = entidad.FillByLstCuilOrDni((From row In DatosArchivo
                                                        Select x = row.Substring(21, 11).Trim() Where Not String.IsNullOrEmpty(x)).Distinct.ToList, False)

            Dim Formulario As New Form
            Dim Registros As New ProgressBar
            Dim Mensaje As New Label
            ' The form returned by FuncUtiles.FormularioProgreso replaces the one created above.
            ' Registros and Mensaje are passed to it and then updated inside the loop.
            Formulario = FuncUtiles.FormularioProgreso(Registros, Mensaje)
            ' Maximum is the line count, and Value rises once per appended record, so it reaches
            ' Maximum only if no line fails.
            Registros.Maximum = DatosArchivo.Count
            Formulario.Show()

            For Each linea As String In DatosArchivo
                Try
                    Dim ArchivoRespBco As New ArchivoRespBco
                    With ArchivoRespBco
                        .NombreArchivo = archivoNombre
                        .FechaRendicion = FechaHoy
                        .CuentaConvenio = formaPagoMacro.cuenta_id
                        .CuentaCredito = CuentaCredito
                        'NRO CUENTA BANCO MACRO
                        .Cbu = linea.Substring(67, 15)
                        ' The movement amount comes from characters 49–59 and the applied amount
                        ' from 108–118. The rejected amount is computed, not read: a movement of
                        ' 1500 with 1000 applied gives 500 rejected.
                        Dim ImporteMov As Decimal = ConvertirADecimal(linea.Substring(49, 11))
                        Dim ImporteAplicado As Decimal = ConvertirADecimal(linea.Substring(108, 11))
                        Dim ImporteRechazado As Decimal = Decimal.Subtract(ImporteMov, ImporteAplicado)
                        .Importe = ImporteAplicado
                        .Entidad = New entidad
                        dni = ""
                        dni = linea.Substring(21, 11).Trim()
                        ' The trimmed document is compared with both cuil and nro_documento of the
                        ' preloaded entities, and the first match wins. No match leaves Entidad as
                        ' Nothing, which is handled as client not found.
                        Dim EntidadCliente = entidades.Find(Function(x) x.cuil = dni OrElse x.nro_documento = dni)
                        .Entidad = EntidadCliente

                        If IsNothing(.Entidad) OrElse .Entidad.id = 0 Then
                            .Confirmado = "NO"
                            .DescripcionConfirmacion = "No se encontro el Cliente"
                        Else
                            'o pagó, o anuló o devolvió
                            Dim CodigoEstado As String = linea.Substring(87, 1).Trim.ToUpper
                            ' The status is the character at position 87. P with a positive
                            ' applied amount confirms, P with zero or less applied is rejected,
                            ' and R is rejected. Any other value, including a blank that trims to
                            ' empty, is rejected with the code quoted in the text.
                            If CodigoEstado = "P" Then
                                If .Importe > 0 Then ''RECIBO CON Saldo PARA SER APLICADO A CTA CTE
                                    .Confirmado = "SI"
                                    .DescripcionConfirmacion = $"Aplicado: (mov) {ImporteMov} - (aplicado) {ImporteAplicado}  = (rechazado) {ImporteRechazado}"
                                Else  ''RECIBO SIN Saldo PQ YA LO PAGARON E QUIEREN PAGARLO DE NUEVO
                                    .Confirmado = "NO"
                                    .DescripcionConfirmacion = $"Rechazado: (mov) {ImporteMov} - (aplicado)  {ImporteAplicado} = (rechazado) {ImporteRechazado} "
                                End If
                            ElseIf CodigoEstado = "R" Then
                                .Confirmado = "NO"
                                .DescripcionConfirmacion = $"Rechazado: devolvio un codigo de estado R"
                            Else
                                .Confirmado = "NO"
                                .DescripcionConfirmacion = $"No se pudo identificar el codido de estado {CodigoEstado}"
                            End If
                        End If
                    End With
                    Me.lstArchivoRespBco.Add(ArchivoRespBco)
                    Registros.Value += 1
                    Mensaje.Text = "Procesando registros: " & Registros.Value & " de " & Registros.Maximum
                    ' Lets the progress window repaint during the loop. It also processes any
                    ' other pending UI messages while the import runs.
                    Application.DoEvents()
                Catch ex As Exception
                    ' The progress window is closed before rethrowing, so a failing line does not
                    ' leave it open.
                    Formulario.Close()
                    Throw New Exception($"Error con dni {dni}. {vbNewLine} {ex.Message}")
                End Try
            Next
            ' Reached only when every line was processed without an exception.
            Formulario.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sistema anterior macro
    ''' </summary>
    ''' <param name="archivoNombre"></param>
    ''' <remarks></remarks>
    Private Sub ImportarArchivoReversionMacro(ByVal archivoNombre As String, Optional DatosArchivo As String() = Nothing)
        ' Does nothing when DatosArchivo is Nothing or empty.
        If Not IsNothing(DatosArchivo) AndAlso DatosArchivo.Length > 0 Then
            Dim cuil As String = ""
            Dim nroReg As Integer = 0
            For Each linea As String In DatosArchivo
                Try
                    nroReg += 1
                    ' nroReg starts counting at 1, so the first line is always skipped, even when
                    ' it is the only line.
                    If nroReg = 1 Then Continue For 'la primer linea tiene los nombres, asi q no nos sirve

                    Dim ArchivoRespBco As New ArchivoRespBco
                    With ArchivoRespBco
                        .NombreArchivo = archivoNombre

                        ' Both accounts are looked up again for every line.
                        .CuentaConvenio = ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.nombre = "MACRO").cuenta_id
                        .CuentaCredito = parametro.GetValor("CTA_CREDITO_MACRO", "11210028", "CUENTA CREDITO DONDE LE DEPOSITAN LAS RENDICIONES DE MACRO")

                        Dim FechaDS As String = linea.Substring(87, 4)
                        Dim MesDS As String = linea.Substring(91, 2)
                        Dim diaDS As String = linea.Substring(93, 2)
                        ' Year, month and day are read as text from characters 87–90, 91–92 and
                        ' 93–94 and converted implicitly by the Date constructor. A non-numeric or
                        ' out-of-range part throws, and the Catch below ends the import.
                        Dim fechaPago As New Date(FechaDS, MesDS, diaDS)
                        ' On this path the rendition date comes from the line itself, not from
                        ' FechaHoy.
                        .FechaRendicion = fechaPago

                        ' The amount comes from characters 98–110 through ConvertirADecimal, with
                        ' no division applied here.
                        .Importe = ConvertirADecimal(linea.Substring(98, 13))
                        .Entidad = New entidad
                        cuil = ""
                        ' The identifier is the trimmed 22-character field at position 44, looked
                        ' up with one FillByCUIDNI query per line.
                        cuil = linea.Substring(44, 22).Trim
                        .Entidad = entidad.FillByCUIDNI(cuil, False)

                        'REVERSION DE COBRANZA
                        .EsUnaReversion = True
                        ' The trimmed invoice field at characters 66–80 is stored, and the invoice
                        ' is loaded only when that field is numeric. Otherwise .Factura keeps
                        ' whatever ArchivoRespBco starts with.
                        .FacturaId = linea.Substring(66, 15).Trim
                        If Not String.IsNullOrWhiteSpace(.FacturaId) AndAlso IsNumeric(.FacturaId) Then
                            .Factura.FillByfactura(.FacturaId, ClsVariablesSesion.Instancia.getConn)
                        End If

                        ' The checks run in order: a missing client first, then an invoice id of
                        ' 0, and only after both pass is the reversal confirmed.
                        If IsNothing(.Entidad) OrElse .Entidad.id = 0 Then
                            .Confirmado = "NO"
                            .DescripcionConfirmacion = "No se encontro el Cliente"
                        ElseIf .Factura.id = 0 Then
                            .Confirmado = "NO"
                            .DescripcionConfirmacion = $"No se encontro la factura con Id: {.FacturaId}"
                        Else
                            .Confirmado = "SI"
                            .DescripcionConfirmacion = "REVERSION DE COBRANZA"
                        End If
                    End With
                    ' As in the routine above, earlier lines stay appended when a later line
                    ' throws.
                    Me.lstArchivoRespBco.Add(ArchivoRespBco)
                Catch ex As Exception
                    Throw New Exception($"Error con dni {cuil}. {vbNewLine} {ex.Message}")
                End Try
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Handles a single fixed-width line per call and adds at most one record.
    ''' </summary>
    Private Sub ImportarArchivoPatagonia(ByVal linea As String, ByVal archivoNombre As String)

        Dim ArchivoRespBco As New ArchivoRespBco
        With ArchivoRespBco
            .NombreArchivo = archivoNombre
            'LO Q LLEGA ES LA ENTIDAD (CLIENTE), PERO ENTONCES PARA BUSCAR LA FACTURA, 
            'TENGO Q BUSCARLO PREVIAMENTE EN TODAS LAS CTAS Q TENGA LA ENTIDAD HASTA QUE ENCUENTRE CORESPONDENCIA
            Dim EntidadCliente As New entidad

            ' The client key is the trimmed field at characters 34–55, loaded with FillByEntidad.
            ' An id greater than 0 counts as found.
            Dim entidadId As String = linea.Substring(34, 22).Trim
            EntidadCliente.FillByEntidad(entidadId, getConn)

            'busco entidad
            If Not IsNothing(EntidadCliente) AndAlso EntidadCliente.id > 0 Then
                .Entidad = EntidadCliente
                'busco el cbu del cliente
                If .Entidad.lstEntidadCuenta.Any Then .Cbu = .Entidad.lstEntidadCuenta.First.cbu

                .CuentaConvenio = parametro.GetValor("CTA_CONVENIO_BCO_PATAGONIA", "11410020", "CUENTA CONVENIO BCO PATAGONIA PARA CTA CTE")

                .CuentaCredito = parametro.GetValor("CTA_CREDITO_BCO_PATAGONIA", "11210020", "CUENTA CREDITO BCO PATAGONIA PARA LA RENDICION")

                .DescripcionConvenio = "BCO PATAGONIA"
                ' The amount field at characters 104–113 is in cents: CDec gives 12345 from
                ' "0000012345", and dividing by 100 gives 123.45.
                .Importe = CDec(linea.Substring(104, 10))
                .Importe = Decimal.Divide(.Importe, 100)

                Dim FacturaCliente As New factura
                ' The invoice field is characters 89–103, and only the text after the first hyphen
                ' is kept. "0003-0000000456" becomes "0000000456". With no hyphen, IndexOf returns
                ' -1 and the whole field is kept.
                Dim facturaId As String = linea.Substring(89, 15)
                'Elimino los 0 que estan al principio
                facturaId = facturaId.Substring(facturaId.IndexOf("-") + 1)

                FacturaCliente.FillByfactura(facturaId, getConn)
                If Not IsNothing(FacturaCliente) AndAlso FacturaCliente.id > 0 Then
                    .FacturaId = FacturaCliente.id
                    .Factura = FacturaCliente

                    ' The bank's response code is characters 151–153. R00 confirms, and any other
                    ' code is rejected with the text from SeleccionarErrorBcos.
                    .CodigoConfirmacion = linea.Substring(151, 3)

                    Dim diaFR As String = linea.Substring(172, 2).Trim
                    Dim mesFR As String = linea.Substring(174, 2).Trim
                    Dim anioFR As String = linea.Substring(176, 4).Trim
                    ' The date is read as day, month and year from characters 172–179. If any part
                    ' is blank the import date is used, and a non-numeric part makes DateSerial
                    ' throw out of this routine.
                    If diaFR.Length > 0 And mesFR.Length > 0 And anioFR.Length > 0 Then
                        .FechaRendicion = DateSerial(anioFR, mesFR, diaFR)
                    Else
                        .FechaRendicion = FechaHoy
                    End If

                    If .CodigoConfirmacion = "R00" Then
                        .Confirmado = "SI"
                    Else
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                    End If
                Else
                    ' When the invoice is not found, the code is set to R999 and the searched
                    ' invoice text is added to the description. FechaRendicion is not set in this
                    ' branch.
                    .CodigoConfirmacion = "R999"
                    .Confirmado = "NO"
                    .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) & " (" & facturaId & ")"
                End If
                ' Only lines whose client was found are appended, whether they are confirmed or
                ' not.
                Me.lstArchivoRespBco.Add(ArchivoRespBco)
            Else
                ' An unknown client adds nothing to the list. The 22-character field at position
                ' 12 and the whole line are appended to a desktop text file named from FechaHoy
                ' with slashes and colons replaced, so every error with the same FechaHoy value
                ' goes to the same file.
                Dim cbu As String = "Falta dar de alta el cliente CBU Nº: " & linea.Substring(12, 22)

                .ErrorEntidad = "SI"
                Dim Texto As String = "Errores_" & FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt"
                My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & Texto, cbu & vbNewLine & linea & vbNewLine & vbNewLine, True)
            End If
        End With
    End Sub

    Private Sub ImportarArchivoBancoEntreRios(ByVal linea As String, ByVal archivoNombre As String)

        Dim ArchivoRespBco As New ArchivoRespBco
        With ArchivoRespBco
            .NombreArchivo = archivoNombre
            'LO Q LLEGA ES LA ENTIDAD (CLIENTE), PERO ENTONCES PARA BUSCAR LA FACTURA, 
            'TENGO Q BUSCARLO PREVIAMENTE EN TODAS LAS CTAS Q TENGA LA ENTIDAD HASTA QUE ENCUENTRE CORESPONDENCIA
            Dim EntidadCliente As New entidad

            ' The client key is the trimmed field at characters 54–75.
            Dim entidadId As String = linea.Substring(54, 22).Trim
            EntidadCliente.FillByEntidad(entidadId, getConn)

            'busco entidad
            If Not IsNothing(EntidadCliente) AndAlso EntidadCliente.id > 0 Then
                .Entidad = EntidadCliente
                'busco el cbu del cliente
                If .Entidad.lstEntidadCuenta.Any Then
                    ' Unlike the routine above, a client with no accounts is not appended. The
                    ' first account supplies the CBU, and the amount and invoice are processed
                    ' only when at least one account exists.
                    .Cbu = .Entidad.lstEntidadCuenta.First.cbu

                    .CuentaConvenio = parametro.GetValor("CTA_CONVENIO_BCO_ENTRERIOS", "11410037", "CUENTA CONVENIO BCO ENTRE RIOS PARA CTA CTE")

                    .CuentaCredito = parametro.GetValor("CTA_CREDITO_BCO_ENTRERIOS", "11210037", "CUENTA CREDITO BCO ENTRE RIOS PARA LA RENDICION")

                    .DescripcionConvenio = "BCO ENTRE RIOS"
                    ' The amount at characters 25–38 is in cents, so it is divided by 100 the same
                    ' way.
                    .Importe = CDec(linea.Substring(25, 14))
                    .Importe = Decimal.Divide(.Importe, 100)

                    Dim FacturaCliente As New factura
                    ' The invoice field is characters 39–52, trimmed, and then the text after the
                    ' first hyphen is kept.
                    Dim facturaId As String = linea.Substring(39, 14).Trim
                    'Elimino los 0 que estan al principio
                    facturaId = facturaId.Substring(facturaId.IndexOf("-") + 1)

                    FacturaCliente.FillByfactura(facturaId, getConn)
                    If Not IsNothing(FacturaCliente) AndAlso FacturaCliente.id > 0 Then
                        .FacturaId = FacturaCliente.id
                        .Factura = FacturaCliente

                        .CodigoConfirmacion = linea.Substring(76, 3)

                        ' Code 000 confirms, and only then is the payment date read as year, month
                        ' and day from characters 86–93. If DateSerial fails, FechaHoy is used
                        ' instead, and any other code also uses FechaHoy.
                        If .CodigoConfirmacion = "000" Then
                            Dim AnioFR As String = linea.Substring(86, 4)
                            Dim MesFR As String = linea.Substring(90, 2)
                            Dim DiaFR As String = linea.Substring(92, 2)
                            If DiaFR.Length > 0 And MesFR.Length > 0 And AnioFR.Length > 0 Then
                                Try
                                    .FechaRendicion = DateSerial(AnioFR, MesFR, DiaFR)
                                Catch ex As Exception
                                    ''podria pasar q nos llegue mal alguna fecha.
                                    .FechaRendicion = FechaHoy
                                End Try
                            Else
                                .FechaRendicion = FechaHoy
                            End If
                            .Confirmado = "SI"
                        Else
                            .Confirmado = "NO"
                            .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                            .FechaRendicion = FechaHoy
                        End If

                    Else
                        ' Invoice not found is reported as R999 with the invoice text added, and
                        ' FechaRendicion is left unset.
                        .CodigoConfirmacion = "R999"
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) & " " & "(" & facturaId & ")"
                    End If
                    Me.lstArchivoRespBco.Add(ArchivoRespBco)
                Else
                    ' A client with no configured account goes to the same desktop error file
                    ' under the client's AyN and is not appended.
                    Dim recha As String = $"Falta configurar el CBU del cliente {EntidadCliente.AyN}"
                    .ErrorEntidad = "SI"
                    Dim Texto As String = "Errores_" & FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt"
                    My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & Texto, recha & vbNewLine & linea & vbNewLine & vbNewLine, True)
                End If
            Else
                ' For an unknown client, the field written to the error file is characters 3–24.
                Dim cbu As String = "Falta dar de alta el cliente CBU Nº: " & linea.Substring(3, 22)
                .ErrorEntidad = "SI"
                Dim Texto As String = "Errores_" & FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt"
                My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & Texto, cbu & vbNewLine & linea & vbNewLine & vbNewLine, True)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Banco Rio debito directo
    ''' </summary>
    ''' <param name="linea"></param>
    ''' <remarks></remarks>
    Private Sub ImportarArchivoBcoRioDebitoDirecto(ByVal linea As String, ByVal archivoNombre As String)
        ' Each line is matched by both invoice and CBU, and the two must belong to the same entity
        ' before any amounts or dates are read.
        Dim ArchivoRespBco As New ArchivoRespBco
        With ArchivoRespBco
            .NombreArchivo = archivoNombre
            'USAN ID_SERVICIO 
            Dim FacturaCliente As New factura
            ' The invoice field is characters 80–94, trimmed, and it is looked up before the
            ' account.
            Dim facturaID As String = linea.Substring(80, 15)
            facturaID = facturaID.Trim()
            FacturaCliente.FillByfactura(facturaID, getConn)

            'buscamos x CBU si lo encontramos
            Dim CBU As String = linea.Substring(34, 22)
            Dim Cuenta As entidad_cuenta
            ' The account is looked up by the 22-character CBU at characters 34–55, without
            ' trimming.
            Cuenta = entidad_cuenta.FillByCBU(CBU)

            'busco entidad
            If Not IsNothing(FacturaCliente) AndAlso FacturaCliente.id > 0 AndAlso Not IsNothing(Cuenta) AndAlso Cuenta.id > 0 AndAlso FacturaCliente.entidad_id = Cuenta.entidad_id Then
                .FacturaId = FacturaCliente.id
                .Factura = FacturaCliente
                .Entidad = FacturaCliente.Entidad
                .Cbu = Cuenta.cbu

                .CuentaConvenio = parametro.GetValor("CTA_CONVENIO_BCO_RIO_DD", "11410025", "CUENTA CONVENIO BCO RIO DEBITO DIRECTO PARA CTA CTE")

                .CuentaCredito = parametro.GetValor("CTA_CREDITO_BCO_RIO_DD", "11210025", "CUENTA CREDITO BCO RIO DEBITO DIRECTO PARA LA RENDICION")

                .DescripcionConvenio = "BCO RIO DEBITO DIRECTO"
                ' The amount at characters 64–79 is in cents and is divided by 100.
                .Importe = CDec(linea.Substring(64, 16))
                .Importe = Decimal.Divide(.Importe, 100)

                .CodigoConfirmacion = linea.Substring(95, 3)

                ' The date fields are laid out as year (56–59), month (60–61) and day (62–63), and
                ' are read in reverse order here. Any blank part falls back to FechaHoy.
                Dim diaFR As String = linea.Substring(62, 2).Trim
                Dim mesFR As String = linea.Substring(60, 2).Trim
                Dim anioFR As String = linea.Substring(56, 4).Trim
                If diaFR.Length > 0 And mesFR.Length > 0 And anioFR.Length > 0 Then
                    .FechaRendicion = DateSerial(anioFR, mesFR, diaFR)
                Else
                    .FechaRendicion = FechaHoy
                End If

                ' Code 000 confirms, and any other code is rejected with the text from
                ' SeleccionarErrorBcos.
                If .CodigoConfirmacion = "000" Then
                    .Confirmado = "SI"
                Else
                    .Confirmado = "NO"
                    .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                End If

            ElseIf IsNothing(FacturaCliente) Or FacturaCliente.id = 0 Then
                .CodigoConfirmacion = "R999"
                .Confirmado = "NO"
                .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) & " (" & facturaID & ")"
            ElseIf IsNothing(Cuenta) OrElse Cuenta.id = 0 Then
                .CodigoConfirmacion = "R998"
                .Confirmado = "NO"
                .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) & " (" & CBU & ")"
            ElseIf Cuenta.entidad_id <> FacturaCliente.entidad_id Then
                .CodigoConfirmacion = "R997"
                .Confirmado = "NO"
                .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) & " (" & facturaID & "/ " & CBU & ")"
            End If
            ' Unlike the earlier single-line routines, every line is appended, whether it matched
            ' or not.
            Me.lstArchivoRespBco.Add(ArchivoRespBco)
        End With
    End Sub

    ''' <summary>
    ''' Lines are matched by invoice only. The card number at characters 1–16 is stored on the
    ''' record but never checked against anything.
    ''' </summary>
    Private Sub ImportarArchivoNaranja(ByVal linea As String, ByVal archivoNombre As String)
        Dim ArchivoRespBco As New ArchivoRespBco
        With ArchivoRespBco
            .NombreArchivo = archivoNombre
            'USAN ID_SERVICIO EN LUGAR DE ID FACTURA 
            Dim FacturaCliente As New factura
            ' The invoice field is characters 37–66, trimmed.
            Dim facturaID As String = linea.Substring(37, 30)
            facturaID = facturaID.Trim
            FacturaCliente.FillByfactura(facturaID, getConn)

            'buscamos x nro de tarjeta
            Dim NumTarjeta As String = linea.Substring(1, 16)

            'busco entidad
            If Not IsNothing(FacturaCliente) AndAlso FacturaCliente.id > 0 Then
                .FacturaId = FacturaCliente.id
                .Factura = FacturaCliente
                .Entidad = FacturaCliente.Entidad
                .NroTarjeta = NumTarjeta

                .CuentaConvenio = parametro.GetValor("CTA_CONVENIO_NARANJA_DEBITO", "11410029", "CUENTA CONVENIO NARANJA DEBITO PARA CTA CTE")

                .CuentaCredito = parametro.GetValor("CTA_CREDITO_NARANJA_DEBITO", "11210029", "CUENTA CREDITO NARANJA DEBITO PARA LA RENDICION")

                .DescripcionConvenio = "NARANJA DEBITO"
                ' The amount at characters 17–28 is in cents and is divided by 100.
                .Importe = CDec(linea.Substring(17, 12))
                .Importe = Decimal.Divide(.Importe, 100)

                ' The response code is characters 112–114, and the rendition date is always
                ' FechaHoy on this path.
                .CodigoConfirmacion = linea.Substring(112, 3)
                .FechaRendicion = FechaHoy

                If .CodigoConfirmacion = "000" Then
                    .Confirmado = "SI"
                Else
                    .Confirmado = "NO"
                    .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                End If
            ElseIf IsNothing(FacturaCliente) Or FacturaCliente.id = 0 Then
                .CodigoConfirmacion = "R999"
                .Confirmado = "NO"
                .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) & " (" & facturaID & ")"
            End If
            ' Every line is appended. When the invoice is not found, the record carries code R999
            ' and no client.
            Me.lstArchivoRespBco.Add(ArchivoRespBco)
        End With
    End Sub


End Class
