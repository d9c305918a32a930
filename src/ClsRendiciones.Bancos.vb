' Turns single fixed-width lines from bank response files into ArchivoRespBco records appended to
' the shared lstArchivoRespBco list, with one importer per bank layout. Each importer reads fields
' at fixed character positions, finds the customer entity by DNI, by CBU or through the invoice,
' reads ledger account numbers from parametro with built-in defaults, divides amounts by 100, and
' sets Confirmado to "SI" or "NO" from the line's confirmation code. When the entity or invoice
' cannot be found, most importers append the message and raw line to a dated text file on the
' desktop and add no record. The caller feeds lines one at a time; nothing here opens or loops
' over files.
Imports modEntities

Partial Class ClsRendiciones
    Inherits ClsMain

    ''' <summary>
    ''' Older NBCH layout: the record type sits at positions 128-130, and only types 638 and 822 are
    ''' imported. Returns True only when a record was appended; other types and unknown DNIs return
    ''' False.
    ''' </summary>
    Private Function ImportarArchivoNbch_odl(linea As String, nbch As Boolean, archivoNombre As String) As Boolean
        Dim archivo As ArchivoRespBco = New ArchivoRespBco
        ' Substring throws if the line is too short; an accepted record needs at least 559
        ' characters, because the description field ends there.
        Dim codigoRegistro As String = linea.Substring(128, 3)

        If codigoRegistro = "638" Or codigoRegistro = "822" Then
            With archivo
                .NombreArchivo = archivoNombre
                ' CLng drops leading zeros from the 15-digit ID, so "000020123456783" becomes
                ' 20123456783. An 11-digit value is read as a CUIT, and positions 3-10 give the
                ' DNI 12345678. A shorter value is the DNI itself. A longer one leaves dniSeteado
                ' at 0.
                Dim idSeteado As Long = CLng(linea.Substring(82, 15))
                Dim dniSeteado As Integer
                If idSeteado.ToString.Length = 11 Then
                    dniSeteado = CInt(idSeteado.ToString.Substring(2, 8))
                ElseIf idSeteado.ToString.Length < 11 Then
                    dniSeteado = CInt(idSeteado)
                End If
                Dim entidadList = modEntities.entidad.FillListByFilter(ClsVariablesSesion.Instancia.getConn, "", "", dniSeteado, "", "TODOS", False, "")
                If entidadList.Count > 0 Then
                    ' GetValor takes a parameter key, a default value and a description; the
                    ' account numbers used in the rendition come from here.
                    .CuentaCredito = modEntities.parametro.GetValor("CTA_CREDITO_NBCH", "11210001", "CUENTA CREDITO BANCO NUEVO BANCO DEL CHACO PARA LA RENDICION")
                    ' The nbch flag picks which agreement account the record is posted against:
                    ' the bank's own or the alternative one.
                    If nbch = True Then
                        .CuentaConvenio = modEntities.parametro.GetValor("CTA_CONVENIO_NBCH", "11410003", "CUENTA CONVENIO BANCO NUEVO BANCO DEL CHACO PARA LA RENDICION")
                    Else
                        .CuentaConvenio = modEntities.parametro.GetValor("CTA_CONVENIO_SRLCHACO", "11410014", "CUENTA CONVENIO SRL CHACOPARA LA RENDICION")
                    End If
                    ' The same query runs again; when several entities share the DNI, the first
                    ' one returned is used.
                    .Entidad = modEntities.entidad.FillListByFilter(ClsVariablesSesion.Instancia.getConn, "", "", dniSeteado, "", "TODOS", False, "").First
                    ' The amount is in cents: "000000000012345" becomes 12345, and dividing by 100
                    ' gives 123.45.
                    .Importe = CDec(linea.Substring(346, 15))
                    .Importe = .Importe / 100
                    .Cbu = linea.Substring(428, 23)
                    .CodigoConfirmacion = linea.Substring(526, 3)
                    .DescripcionConfirmacion = linea.Substring(529, 30)
                    ' The date is stored as DDMMYYYY starting at 275, so the day, month and year
                    ' are sliced in reverse order for DateSerial.
                    .FechaRendicion = DateSerial(CInt(linea.Substring(279, 4)), CInt(linea.Substring(277, 2)), CInt(linea.Substring(275, 2)))
                    ' Only code "001" counts as confirmed; every other code is stored with its
                    ' description and marked "NO".
                    If .CodigoConfirmacion = "001" Then
                        .Confirmado = "SI"
                    Else
                        .Confirmado = "NO"
                    End If
                    lstArchivoRespBco.Add(archivo)
                    Return True
                Else
                    Dim msg As String = "No se encontro DNI Nº: " & dniSeteado.ToString
                    .ErrorEntidad = "SI"
                    ' The third argument True appends, so all failures on the same day build up in
                    ' one file. The file name uses today's date with "/" turned into "-" and ":"
                    ' removed so it is a valid name.
                    My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & "ErrorImportacion_NBCH_" & ClsMain.FechaHoy.Date.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt", msg & vbNewLine & linea & vbNewLine & vbNewLine, True)
                    Return False
                End If
            End With
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Current NBCH layout. The three-character record type at 95 has leading zeros stripped, so
    ''' "001" matches "1" and "002" matches "2"; "000" becomes empty and is rejected. Returns True
    ''' only when a record is appended.
    ''' </summary>
    Private Function ImportarArchivoNbch(linea As String, nbch As Boolean, archivoNombre As String) As Boolean
        Dim archivo As ArchivoRespBco = New ArchivoRespBco
        Dim codigoRegistro As String = linea.Substring(95, 3)
        codigoRegistro = codigoRegistro.TrimStart("0"c)
        codigoRegistro = codigoRegistro.Trim

        If codigoRegistro = "1" Or codigoRegistro = "2" Then
            With archivo
                .NombreArchivo = archivoNombre
                ' Same DNI rule as the older layout, but the 15-digit ID starts at 80.
                Dim idSeteado As Long = CLng(linea.Substring(80, 15))
                Dim dniSeteado As Integer
                If idSeteado.ToString.Length = 11 Then
                    dniSeteado = CInt(idSeteado.ToString.Substring(2, 8))
                ElseIf idSeteado.ToString.Length < 11 Then
                    dniSeteado = CInt(idSeteado)
                End If
                Dim entidadList = modEntities.entidad.FillListByFilter(ClsVariablesSesion.Instancia.getConn, "", "", dniSeteado, "", "TODOS", False, "")
                If entidadList.Count > 0 Then
                    .CuentaCredito = modEntities.parametro.GetValor("CTA_CREDITO_NBCH", "11210001", "CUENTA CREDITO BANCO NUEVO BANCO DEL CHACO PARA LA RENDICION")
                    If nbch = True Then
                        .CuentaConvenio = modEntities.parametro.GetValor("CTA_CONVENIO_NBCH", "11410003", "CUENTA CONVENIO BANCO NUEVO BANCO DEL CHACO PARA LA RENDICION")
                    Else
                        .CuentaConvenio = modEntities.parametro.GetValor("CTA_CONVENIO_SRLCHACO", "11410014", "CUENTA CONVENIO SRL CHACOPARA LA RENDICION")
                    End If
                    .Entidad = modEntities.entidad.FillListByFilter(ClsVariablesSesion.Instancia.getConn, "", "", dniSeteado, "", "TODOS", False, "").First
                    ' A 15-digit amount in cents at 98, divided by 100 on the next line.
                    .Importe = CDec(linea.Substring(98, 15))
                    .Importe = .Importe / 100
                    ' This layout has no CBU field, so it is set to empty.
                    .Cbu = ""
                    ' A single-character code at 121; only "P" is treated as confirmed.
                    .CodigoConfirmacion = linea.Substring(121, 1)
                    ' The description is at most 30 characters, but shorter lines give just what
                    ' follows position 122. The line still needs at least 122 characters.
                    If linea.Length > 152 Then
                        .DescripcionConfirmacion = linea.Substring(122, 30)
                    Else
                        .DescripcionConfirmacion = linea.Substring(122)
                    End If
                    ' The date here is YYYYMMDD starting at 113, unlike the DDMMYYYY order in the
                    ' older layout.
                    .FechaRendicion = DateSerial(CInt(linea.Substring(113, 4)), CInt(linea.Substring(117, 2)), CInt(linea.Substring(119, 2)))
                    If .CodigoConfirmacion = "P" Then
                        .Confirmado = "SI"
                    Else
                        .Confirmado = "NO"
                    End If
                    lstArchivoRespBco.Add(archivo)
                    Return True
                Else
                    Dim msg As String = "No se encontro DNI Nº: " & dniSeteado.ToString
                    .ErrorEntidad = "SI"
                    My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & "ErrorImportacion_NBCH_" & ClsMain.FechaHoy.Date.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt", msg & vbNewLine & linea & vbNewLine & vbNewLine, True)
                    Return False
                End If
            End With
        Else
            Return False
        End If
    End Function

#Region "BANCO DE CORRIENTES"
    ''' <summary>
    ''' Banco de Corrientes layout. Each record is added even when its presentation code is unknown,
    ''' and a CBU with no matching entity is logged. Returns nothing.
    ''' </summary>
    Private Sub ImportarArchivoBcoCtes(linea As String, archivoNombre As String)
        Dim cuit As String = linea.Substring(1, 11)

        ' Positions 1-11 must equal the company CUIT with dashes removed. Otherwise the exception
        ' stops the whole import in the caller.
        If cuit <> ClsVariablesSesion.Instancia.Empresa.cuit.Replace("-", "").Trim Then Throw New Exception("El Cuit del Archivo NO coincide con el del la Empresa")

        Dim archivo As ArchivoRespBco = New ArchivoRespBco
        With archivo
            .NombreArchivo = archivoNombre
            ' The CBU is rebuilt from 8 characters at 33 and 14 characters at 44, skipping 41-43,
            ' which gives 22 characters for the lookup.
            .Cbu = linea.Substring(33, 8) & linea.Substring(44, 14)
            Dim entidadList As List(Of modEntities.entidad) = modEntities.entidad.FillListByCBU(.Cbu, ClsVariablesSesion.Instancia.getConn, False)
            If entidadList.Count > 0 Then
                .Entidad = modEntities.entidad.FillListByCBU(.Cbu, ClsVariablesSesion.Instancia.getConn, False).First
                Dim presentacionCtes_DA As String = modEntities.parametro.GetValor("PRESENTACION_BCSA_DA", "VELNEVIK", "CODIGO DE PRESENTACION DEL ARCHIVO DEL BANCO DE CORRIENTES DEBITO AUTOMATICO")
                Dim presentacionCtes_DD As String = modEntities.parametro.GetValor("PRESENTACION_BCSA_DD", "VENTALIBRO", "CODIGO DE PRESENTACION DEL ARCHIVO DEL BANCO DE CORRIENTES DEBITO DIRECTO")

                ' The trimmed presentation code at 15-24 picks the agreement account. An unknown
                ' code sets ErrorPresentacion and leaves CuentaConvenio unset, but the record is
                ' still added.
                Select Case linea.Substring(15, 10).Trim
                    Case presentacionCtes_DA
                        ' The parameter key ends with the company CUIT, so each company keeps its
                        ' own agreement account.
                        Dim cta_cte_keyvalue = modEntities.parametro.GetValor("CTA_CONVENIO_BCSA_DebitoAutomatico_" & ClsVariablesSesion.Instancia.Empresa.cuit, "11410001", "CUENTA CONVENIO DEBITO AUTOMATICO BANCO DE CORRIENTES PARA LA RENDICION")
                        .CuentaConvenio = cta_cte_keyvalue
                    Case presentacionCtes_DD
                        Dim cta_cte_keyvalue = modEntities.parametro.GetValor("CTA_CONVENIO_BCSA_DebitoDirecto_" & ClsVariablesSesion.Instancia.Empresa.cuit, "11410002", "CUENTA CONVENIO DEBITO DIRECTO BANCO DE CORRIENTES PARA LA RENDICION")
                        .CuentaConvenio = cta_cte_keyvalue
                    Case Else
                        .ErrorPresentacion = "SI"
                End Select


                .CuentaCredito = modEntities.parametro.GetValor("CTA_CREDITO_BCSA", "11210002", "CUENTA CREDITO BANCO DE CORRIENTES PARA LA RENDICION")
                .DescripcionConvenio = linea.Substring(15, 10).Trim
                ' The amount is 10 digits in cents at 103; a leading "R" on the line turns it
                ' negative below.
                .Importe = CDec(linea.Substring(103, 10))
                .Importe = .Importe / 100
                ' The 22-character invoice field is kept only if it parses as an Integer and the
                ' loaded invoice belongs to the same entity. Otherwise FacturaId is cleared and
                ' Factura stays unset.
                .FacturaId = linea.Substring(58, 22)
                Dim facturaSeteada As Integer = 0
                If Integer.TryParse(.FacturaId, facturaSeteada) Then
                    .FacturaId = facturaSeteada
                    Dim _factura As New modEntities.factura
                    _factura.FillByfactura(CInt(.FacturaId), Me.getConn)
                    If _factura.entidad_id = .Entidad.id Then
                        .Factura = _factura
                    Else
                        .FacturaId = ""
                    End If
                Else
                    .FacturaId = ""
                End If
                ' Records starting with "R" are reversals, so the amount is negated, e.g. 123.45
                ' becomes -123.45.
                If linea.Substring(0, 1) = "R" Then
                    .Importe *= -1
                End If
                .CodigoConfirmacion = linea.Substring(173, 3)
                ' The date is DDMMYYYY at 25-32.
                .FechaRendicion = DateSerial(CInt(linea.Substring(29, 4)), CInt(linea.Substring(27, 2)), CInt(linea.Substring(25, 2)))
                ' Only "ACE" confirms. Any other three-letter code is turned into a readable
                ' reason by SeleccionarErrorBcos.
                If .CodigoConfirmacion = "ACE" Then
                    .Confirmado = "SI"
                Else
                    .Confirmado = "NO"
                    .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                End If
                lstArchivoRespBco.Add(archivo)
            Else
                Dim msg As String = "Falta dar de alta el cliente CBU Nº: " & archivo.Cbu
                archivo.ErrorEntidad = "SI"
                My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & "Errores_" & ClsMain.FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt", msg & vbNewLine & linea & vbNewLine & vbNewLine, True)
            End If
        End With
        ' This only clears the local reference; the object added to lstArchivoRespBco stays in the
        ' list.
        archivo = Nothing
    End Sub
#End Region

#Region "BANCO NACION"
    ''' <summary>
    ''' Banco Nación direct debit: the entity is found from three CBU pieces on the line, and the
    ''' record is kept only if its invoice is also found.
    ''' </summary>
    Private Sub ImportarArchivoBcoNacionDirecto(linea As String, archivoNombre As String)
        Dim archivo As ArchivoRespBco = New ArchivoRespBco

        With archivo
            .NombreArchivo = archivoNombre
            ' The pieces are 3 characters at 4, 4 at 7 and 13 at 16; positions 11-15 are not used.
            Dim entidadlist As List(Of entidad) = entidad.FillListByCBUSeparado(linea.Substring(4, 3), linea.Substring(7, 4), linea.Substring(16, 13))
            If entidadlist.Count > 0 Then
                .Entidad = entidadlist.First()
                ' The stored CBU comes from the entity's first account, not from the line.
                .Cbu = .Entidad.lstEntidadCuenta.First.cbu
                .CuentaConvenio = modEntities.parametro.GetValor("CTA_CONVENIO_BCONACION_DIRECTO", "11410015", "CUENTA CONVENIO BCO NACION DEBITO DIRECTO PARA CTA CTE")
                .CuentaCredito = modEntities.parametro.GetValor("CTA_CREDITO_BCONACION", "11210003", "CUENTA CREDITO BANCO NACION PARA LA RENDICION")
                .DescripcionConvenio = "NACION DIRECTO"
                .Importe = CDec(linea.Substring(29, 10))
                .Importe = .Importe / 100
                Dim ListFacturas As New List(Of modEntities.factura)
                ' The invoice is searched by number in the form "PPPP-NNNNNNNN", built from 4
                ' characters at 42 and 8 at 46. If nothing matches, the line is dropped without
                ' being logged.
                ListFacturas = factura.FillListByParameters(ClsVariablesSesion.Instancia.getConn, linea.Substring(42, 4) & "-" & linea.Substring(46, 8), Date.MinValue, Date.MinValue, 0, False, "", 0, "AMBOS", True, 0, 0, Nothing, 0, 0, False, 0, 0, Nothing, 0, False, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                If ListFacturas.Count > 0 Then
                    Dim facturaNbco As modEntities.factura
                    facturaNbco = ListFacturas.First
                    .FacturaId = facturaNbco.id
                    .Factura = facturaNbco
                    .CodigoConfirmacion = linea.Substring(76, 3)
                    ' The file has a two-digit year at 85. The century comes from the first two
                    ' digits of today's year, so field "07" becomes that prefix followed by 07.
                    ' Month and day follow at 87 and 89.
                    .FechaRendicion = DateSerial(CInt(ClsMain.FechaHoy.Year.ToString.Substring(0, 2) & linea.Substring(85, 2)), CInt(linea.Substring(87, 2)), CInt(linea.Substring(89, 2)))

                    ' Any code containing "R" is a rejection; every other code is taken as
                    ' confirmed.
                    If .CodigoConfirmacion.Contains("R") Then
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                    Else
                        .Confirmado = "SI"
                    End If
                    lstArchivoRespBco.Add(archivo)
                End If
            Else
                Dim msg As String = "Falta dar de alta el cliente CBU Nº: " & linea.Substring(4, 3) & linea.Substring(7, 4) & linea.Substring(16, 13)
                archivo.ErrorEntidad = "SI"
                My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & "Errores_" & FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt", msg & vbNewLine & linea & vbNewLine & vbNewLine, True)
            End If
        End With
        archivo = Nothing
    End Sub
    ''' <summary>
    ''' Banco Nación intelligent debit: the invoice id on the line drives the lookup, and the entity
    ''' comes from the invoice.
    ''' </summary>
    Private Sub ImportarArchivoBcoNacionInteligente(linea As String, archivoNombre As String)
        Dim facturaOk As factura
        Dim archivo As ArchivoRespBco = New ArchivoRespBco

        ' Both accounts are converted to Integer so they can be compared with Forma_pago.cuenta_id
        ' in the filter below; a non-numeric parameter value makes CInt throw.
        Dim cta_convenio As Integer = CInt(modEntities.parametro.GetValor("CTA_CONVENIO_BCONACION_INTELIGENTE", "11410016", "CUENTA CONVENIO BCO NACION DEBITO INTELIGENTE PARA CTA CTE"))
        Dim cta_credito As Integer = CInt(modEntities.parametro.GetValor("CTA_CREDITO_BCONACION", "11210003", "CUENTA CREDITO BANCO NACION PARA LA RENDICION"))

        With archivo
            .NombreArchivo = archivoNombre
            Dim idsList As New List(Of Integer)
            ' The invoice id is the 10 digits at 72.
            idsList.Add(CInt(linea.Substring(72, 10)))
            Dim facturasList = modEntities.factura.FillListByIds(idsList, ClsVariablesSesion.Instancia.getConn)
            ' Only invoices paid through the agreement's account (a payment whose method has
            ' cuenta_id cta_convenio) are kept; when none remain, the line is logged as an invoice
            ' not found.
            facturasList = facturasList.Where(Function(f) f.lst_Pago.Any(Function(p) p.Forma_pago IsNot Nothing AndAlso p.Forma_pago.cuenta_id = cta_convenio)).ToList

            If facturasList.Count > 0 Then
                facturaOk = facturasList.First()
                .FacturaId = facturaOk.id
                .Factura = facturaOk
                .Entidad = facturaOk.Entidad
                ' The CBU is the first account of the invoice's entity; an entity with no accounts
                ' makes First throw.
                .Cbu = .Entidad.lstEntidadCuenta.First.cbu
                .CuentaConvenio = cta_convenio
                .CuentaCredito = cta_credito
                .DescripcionConvenio = "NACION INTELIGENTE"
                ' A 15-digit amount in cents at 18.
                .Importe = CDec(linea.Substring(18, 15))
                .Importe = .Importe / 100
                .CodigoConfirmacion = linea.Substring(41, 1)
                ' YYYYMMDD at 33-40, followed by the one-character code at 41.
                .FechaRendicion = DateSerial(CInt(linea.Substring(33, 4)), CInt(linea.Substring(37, 2)), CInt(linea.Substring(39, 2)))
                'la confirmacion posta esta en el archivo de confirmaciones
                If .CodigoConfirmacion = "9" Then
                    .Confirmado = "NO"
                    ' For rejected lines, the 30 characters after the code hold the bank's reason.
                    .DescripcionConfirmacion = linea.Substring(42, 30)
                Else
                    .Confirmado = "SI"
                End If
                lstArchivoRespBco.Add(archivo)
            Else
                ' The message rebuilds the invoice number from the same 10-digit field: "00" plus
                ' 2 digits, a dash, then 8 digits.
                Dim msg As String = "No se encontro la factura Nº: 00" & linea.Substring(72, 2) & "-" & linea.Substring(74, 8)
                archivo.ErrorEntidad = "SI"
                My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & "Errores_" & FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") & ".txt", msg & vbNewLine & linea & vbNewLine & vbNewLine, True)
            End If
        End With
        archivo = Nothing
    End Sub

#End Region

End Class
