Imports modEntities

Partial Class ClsRendiciones
    Inherits ClsMain

#Region "IMPORTAR ARCHIVO CABAL"

    ''' <summary>
    ''' Parses one fixed-width Cabal response line using 0-based offsets. The last field ends at
    ''' byte 262, which is why shorter lines are dropped.
    ''' </summary>
    Private Sub ImportarArchivoResTarjetaCabal(linea As String, archivoNombre As String, IdCuentaCredito As Integer)
        ' Validar longitud mínima
        If linea.Length < 262 Then
            ' Skipped lines produce no row and no log entry.
            Exit Sub
        End If

        Dim archivoResp2 = New ArchivoRespTarjetaCabal()
        archivoResp2.NombreArchivo = archivoNombre

        ' Identificación del socio
        Dim idSocio = linea.Substring(0, 9).Trim().TrimStart("0"c)
        archivoResp2.IdentificacionSocio = idSocio

        ' Número de tarjeta
        archivoResp2.NroTarjeta = linea.Substring(9, 16).Trim()

        ' Importe original
        Dim importeOriginal = linea.Substring(25, 11).Trim
        If Not String.IsNullOrWhiteSpace(importeOriginal) Then
            ' Amounts come in cents, so "00000012345" becomes 123.45.
            archivoResp2.ImporteOriginal = CDec(importeOriginal) / 100
        End If

        ' Domicilio del socio
        archivoResp2.Domicilio = linea.Substring(36, 35).Trim()

        ' Codigo de sucursal emisora
        archivoResp2.SucursalEmisora = linea.Substring(72, 3).Trim()

        ' Localidad del socio
        archivoResp2.Localidad = linea.Substring(75, 20).Trim()

        ' Resultado Novedad (inscripto/rechazado)
        archivoResp2.ResultadoNovedad = linea.Substring(115, 1)

        ' Indicativo de Nueva Tarjeta
        archivoResp2.IndicativoNuevaTarjeta = linea.Substring(116, 1).Trim()

        ' Leyenda resumen (informa el motivo del rechazo)
        archivoResp2.LeyendaResumen = linea.Substring(118, 25).Trim()

        ' Fecha de presentación
        Dim fechaPresentacion = linea.Substring(143, 6).Trim()
        ' The date is DDMMYY and the year is always 20YY. CInt throws on non-digits. DateSerial
        ' rolls an out-of-range day or month into the next period instead of failing.
        If fechaPresentacion.Length = 6 AndAlso fechaPresentacion <> "000000" Then
            Dim diaRend = CInt(fechaPresentacion.Substring(0, 2))
            Dim mesRend = CInt(fechaPresentacion.Substring(2, 2))
            Dim anioRend = 2000 + CInt(fechaPresentacion.Substring(4, 2))
            archivoResp2.FechaPresentacion = DateSerial(anioRend, mesRend, diaRend)
        Else
            ' A short or all-zero date is replaced by today's date, not left empty.
            archivoResp2.FechaPresentacion = FechaHoy
        End If

        ' Nombre del titular
        archivoResp2.NombreTitular = linea.Substring(149, 25).Trim()

        ' Ciclo de facturación
        archivoResp2.CicloFacturacion = linea.Substring(174, 2).Trim()

        ' Número de comercio
        archivoResp2.NroComercio = linea.Substring(176, 11).Trim()

        ' Codigo Moneda
        archivoResp2.CodigoMoneda = linea.Substring(187, 1).Trim()

        ' Fecha vencimiento tarjeta
        archivoResp2.FechaVtoTarjeta = linea.Substring(188, 4).Trim()

        ' Nro de usuario actual
        archivoResp2.NroUsuarioActual = linea.Substring(192, 16).Trim()

        ' 1º (+) / 3º y 4º (-)
        archivoResp2.SignoImporte = linea.Substring(208, 1)

        ' Número de cupón
        archivoResp2.NroCupon = linea.Substring(209, 4).Trim()

        ' Número de componente de cobro
        archivoResp2.NroComponente = linea.Substring(213, 2).Trim()

        ' Codigo postal del socio
        archivoResp2.CodigoPostal = linea.Substring(215, 8).Trim()

        ' Código de operación (61: rendición - 51: contracargo)
        archivoResp2.CodOperacion = linea.Substring(223, 2).Trim()
        ' Only "51" marks a chargeback. Any other code, including blank, is treated as a normal
        ' settlement.
        archivoResp2.EsContracargo = If(archivoResp2.CodOperacion = "51", True, False)

        ' Identificación socio extendida
        Dim idSocioExt = linea.Substring(225, 20).Trim().TrimStart("0"c)
        archivoResp2.IdentificacionSocioExtendida = idSocioExt
        ' The extended id overrides the 9-byte id only when something other than zeros remains. It
        ' is this value, not the original, that selects the invoice below.
        If Not String.IsNullOrWhiteSpace(idSocioExt) Then
            ' reemplazamos la identificación del socio principal, por
            ' la extendida porque es la entidad jurídica
            archivoResp2.IdentificacionSocio = idSocioExt
        End If

        ' Reemplazamos el importe por el valor de la tabla
        Dim importeCrudo = linea.Substring(245, 17).Trim
        ' CLng and CDec throw on non-numeric text. A blank or zero amount falls back to
        ' ImporteOriginal, which stays unset when that field was blank too.
        If Not String.IsNullOrWhiteSpace(importeCrudo) AndAlso CLng(importeCrudo) <> 0 Then
            archivoResp2.Importe = CDec(importeCrudo) / 100
        Else
            archivoResp2.Importe = archivoResp2.ImporteOriginal
        End If

        ' Inicializar campo codigo confirmacion
        archivoResp2.CodigoConfirmacion = archivoResp2.ResultadoNovedad

        ' ResultadoNovedad is the raw, untrimmed character, so a blank space means accepted.
        ' Matching is case-sensitive, and any code not listed is rejected.
        Select Case archivoResp2.ResultadoNovedad
            Case " "
                ' Código indicador de que la operación fue aceptada
                archivoResp2.Confirmado = "SI"
                archivoResp2.DescripcionConfirmacion = "Aceptado"
            Case "W"
                ' Código indicador de que la operación fue aceptada
                archivoResp2.Confirmado = "SI"
                archivoResp2.DescripcionConfirmacion = "Último Débito Aceptado"
            Case "B"
                ' Código de rechazo ante la problemática del socio
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Cuenta Inhabilitada"
            Case "C"
                ' Rechaza la operación porque la moneda del débito no coincide con la operación del comercio
                ' (no operamos en divisas).
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Moneda Distinta al Comercio"
            Case "D"
                ' Son los débitos que ya se aplicaron.
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Débito Duplicado"
            Case "E"
                ' Cuenta Bloqueada Transitoriamente
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Cuenta Bloqueada Transitoriamente (Moroso)"
            Case "F"
                ' Cuando en el archivo del socio se detecta que es extranjero.
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Usuario Extranjero"
            Case "G"
                ' Importe No Válido: Generalmente se presenta cuando el socio no se ha adherido
                ' al Débito por Planilla Comunitaria o cuando el cargo es menor al mínimo operativo
                ' de Cabal
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Importe No Válido"
            Case "H"
                ' Fecha fuera de rango: Aparece cuando la fecha de presentación supera los 35 días
                ' continuos a partir del día de la fecha de adhesión o autorización.
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Fecha de Presentación Mayor a 35 Días"
            Case "I"
                ' Tarjeta Inexistente
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Tarjeta Inexistente"
            Case "L"
                ' Cuando se han sobregirado los límites establecidos
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Cuenta Sin Disponible"
            Case "M"
                ' Cuentas que están en rojo
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Cuenta en Situación Irregular"
            Case "N"
                ' Cuando el comercio no está debidamente autorizado
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Comercio Desactivado"
            Case "R"
                ' El comercio ha dado de baja la adhesión de la recurrencia.
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Stop Debit - Débito Bloqueado"
            Case "V"
                ' El socio ha extraviado la tarjeta y se dio de baja
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = "Tarjeta Vencida Sin Reemplazo"
            Case Else
                archivoResp2.Confirmado = "NO"
                archivoResp2.DescripcionConfirmacion = $"Código de rechazo desconocido: '{archivoResp2.ResultadoNovedad}'"
        End Select

        ' Obtener factura por identificación del socio
        Dim idFactura = 0
        Dim factura = New ModEntities.factura()
        ' The member identification is used as the invoice id. If it does not parse as an Integer
        ' (letters, or more than 2147483647 after zero-stripping), no lookup is done and the row
        ' falls to the not-found branch unless factura.id is above zero.
        If Integer.TryParse(archivoResp2.IdentificacionSocio, idFactura) Then
            Call factura.FillByfactura(idFactura, getConn)
        End If

        If factura IsNot Nothing AndAlso factura.id > 0 Then
            archivoResp2.Entidad = factura.Entidad
        Else
            archivoResp2.ErrorEntidad = "SI"
            ' Confirmado is forced to NO even when the issuer accepted the debit. The issuer's
            ' description is kept, so a row can read "Aceptado" with Confirmado NO.
            archivoResp2.Confirmado = "NO"
            Dim errorFile = $"Errores_Cabal_{FechaHoy.ToString("dd-MM-yyyy")}.txt"
            Dim errorString = $"No se encontró la factura con ID  Nº: {archivoResp2.IdentificacionSocio} | Tarjeta: {archivoResp2.NroTarjeta} | Titular: {archivoResp2.NombreTitular}"
            ' Appends to one file per day on the Desktop, so repeated runs on the same day
            ' accumulate. The raw line is included for tracing.
            My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & errorFile, errorString & vbCrLf & linea & vbCrLf & vbCrLf, True)
        End If


        ' This also runs when no invoice was found. The account comes from the first payment's
        ' Forma_pago. With no payments the row is flagged with account 0, but no line is written
        ' to the error file.
        If factura.lst_Pago.Any() Then
            archivoResp2.CuentaConvenio = factura.lst_Pago.First.Forma_pago.cuenta_id
        Else
            archivoResp2.CuentaConvenio = 0
            archivoResp2.ErrorEntidad = "SI"
            archivoResp2.Confirmado = "NO"
        End If

        ' The ArchivoRespBco row is built from archivoResp2 after every override above, so it must
        ' stay after them or it would miss the error flags.
        archivoResp2.CuentaCredito = IdCuentaCredito
        lstArchivoRespTarjetaCabal.Add(archivoResp2)

        ' Crear registro en ArchivoRespBco para procesamiento
        Dim archivo2 = New ArchivoRespBco()
        archivo2.NombreArchivo = archivoResp2.NombreArchivo
        archivo2.NroTarjeta = archivoResp2.NroTarjeta
        archivo2.Importe = archivoResp2.Importe
        archivo2.FechaRendicion = archivoResp2.FechaPresentacion
        archivo2.CodigoConfirmacion = archivoResp2.CodigoConfirmacion
        archivo2.DescripcionConfirmacion = archivoResp2.DescripcionConfirmacion
        archivo2.Confirmado = archivoResp2.Confirmado
        archivo2.CuentaConvenio = archivoResp2.CuentaConvenio
        archivo2.CuentaCredito = archivoResp2.CuentaCredito
        ' Fixed label that identifies the source agreement of these rows in the shared
        ' ArchivoRespBco list.
        archivo2.DescripcionConvenio = "CABAL CREDITO DEBITO"
        archivo2.ErrorEntidad = archivoResp2.ErrorEntidad
        archivo2.Entidad = archivoResp2.Entidad
        ' Campos extra
        archivo2.Opcional1 = archivoResp2.NroComercio
        archivo2.Opcional2 = archivoResp2.NombreTitular
        lstArchivoRespBco.Add(archivo2)

    End Sub

#End Region

#Region "IMPORTAR ARCHIVO TUYA NBCH"

    ''' <summary>
    ''' Parses one TUYA NBCH detail line. huboErrores is only ever set to True here, so the caller
    ''' must reset it between files.
    ''' </summary>
    Private Sub ImportarArchivoResTarjetaTuyaNBCH(linea As String, archivoNombre As String, IdCuentaCredito As Integer, Optional ByRef huboErrores As Boolean = False)
        ' Validar longitud mínima y tipo de registro
        If linea.Length < 85 OrElse linea.Substring(13, 1) <> "2" Then
            Exit Sub
        End If

        Dim archivoResp2 = New ArchivoRespTarjetaTuyaNBCH()
        archivoResp2.NombreArchivo = archivoNombre

        ' Campos básicos
        archivoResp2.NumrComrc = linea.Substring(0, 13).Trim()     ' Número de comercio (13 bytes)
        archivoResp2.NumrTarjt = linea.Substring(14, 16).Trim()    ' Número de tarjeta (16 bytes)
        archivoResp2.NumrRefrn = linea.Substring(30, 12).Trim()    ' Número de referencia (12 bytes)
        archivoResp2.CuotActiv = linea.Substring(42, 3).Trim()     ' Número de cuota activa (3 bytes)
        archivoResp2.CantCuots = linea.Substring(45, 3).Trim()     ' Cantidad de cuotas (3 bytes)
        archivoResp2.FrecDebtc = linea.Substring(48, 2).Trim()     ' Frecuencia de débito (2 bytes)
        archivoResp2.ImprEntrs = linea.Substring(50, 9).Trim()     ' Importe enteros (9 bytes)
        archivoResp2.ImprDecml = linea.Substring(59, 2).Trim()     ' Importe decimales (2 bytes)
        archivoResp2.PerdDebtc = linea.Substring(61, 5).Trim()     ' Período de débito (5 bytes)
        archivoResp2.Tipomoned = linea.Substring(66, 1).Trim()     ' Tipo de moneda (1 byte)
        archivoResp2.CodgError = linea.Substring(67, 2).Trim()     ' Código de error (2 bytes) - NO afecta reconciliación

        ' ========== MODIFICACIÓN NRRCD (NOMBRE CREADO) ==========
        ' NRRCD: 16 bytes de NUEVO NÚMERO DE TARJETA informado por Banelco antes de iniciar el proceso.
        ' NOTA: Nombre creado - No figura en documentación oficial TUYA Banelco
        '
        ' LÓGICA:
        '   - Si está vacío (16 ceros) → CoreLink NO se debe enviar (null)
        '   - Si tiene valor → CoreLink DEBE actualizar la tarjeta en su base
        '
        ' IMPACTO EN CONCILIACIÓN: 
        '   NINGUNO - Los códigos de error se mapean directamente, no afectan validaciones
        If linea.Length >= 85 Then ' TUYA NBCH incluye NRRCD (16 bytes)
            Dim NRRCD = linea.Substring(69, 16).Trim() ' Nueva tarjeta

            ' Si tiene valor, DEBE enviarse a core
            If NRRCD.Trim("0"c).Length <= 0 Then
                ' Blank or all-zero means no new card, so NroTarjetaNuevo is never a string of
                ' zeros.
                NRRCD = ""
            End If
            archivoResp2.NroTarjetaNuevo = NRRCD ' Guardar el nuevo número de tarjeta
        End If
        '_______________________________________________________________________
        ' Importe - convertir enteros + decimales
        Dim impEntrs As Long = 0
        Dim impDecml As Integer = 0

        ' A failed parse leaves zero silently, so a malformed amount becomes 0 instead of raising.
        ' Example: "000001234" and "56" give 1234.56.
        Long.TryParse(archivoResp2.ImprEntrs, impEntrs)
        Integer.TryParse(archivoResp2.ImprDecml, impDecml)

        archivoResp2.Importe = New Decimal(impEntrs) + (New Decimal(impDecml) / 100) ' Impentrs.Impdecmr

        ' Inicializar campo codigo confirmacion
        archivoResp2.CodigoConfirmacion = archivoResp2.CodgError
        '
        ' Los códigos de error se mapean directamente desde el archivo de respuesta
        ' sin validaciones adicionales basadas en CoreLink
        '_______________________________________________________________________
        '
        If archivoResp2.CodgError = "00" OrElse String.IsNullOrWhiteSpace(archivoResp2.CodgError) Then
            archivoResp2.Confirmado = "SI"
            archivoResp2.DescripcionConfirmacion = "OPERACION ACEPTADA"
        Else
            archivoResp2.Confirmado = "NO"
            archivoResp2.DescripcionConfirmacion = SeleccionarErrorTuyaNBCH(archivoResp2.CodgError)
        End If

        ' Obtener factura por número de referencia
        Dim idFacturaInt = 0
        Dim factura = New ModEntities.factura()
        ' The reference number is the invoice id. When it does not parse, idFacturaInt stays 0 and
        ' is what gets reported and stored.
        If Integer.TryParse(archivoResp2.NumrRefrn, idFacturaInt) Then
            Call factura.FillByfactura(idFacturaInt, getConn)
        End If

        ' Manejo de errores en el archivo TUYA NBCH
        Dim errorFile = $"Errores_TuyaNBCH_{FechaHoy.ToString("dd-MM-yyyy")}.txt"
        If factura IsNot Nothing AndAlso factura.id > 0 Then
            archivoResp2.Entidad = factura.Entidad
        Else
            archivoResp2.ErrorEntidad = "SI"
            archivoResp2.Confirmado = "NO"
            ' Unlike the Cabal path, the issuer's description is replaced with the not-found
            ' message.
            archivoResp2.DescripcionConfirmacion = $"Factura no encontrada con ID: {idFacturaInt}"
            ' Generar mensaje de error
            Dim errorString = $"No se encontró la factura con ID Nº: {archivoResp2.NumrRefrn} | Tarjeta: {archivoResp2.NumrTarjt}"
            My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & errorFile, errorString & vbCrLf & linea & vbCrLf & vbCrLf, True)
            huboErrores = True
        End If

        ' Obtener cuenta del convenio desde los pagos de la factura
        If factura.lst_Pago.Any() Then
            archivoResp2.CuentaConvenio = factura.lst_Pago.First.Forma_pago.cuenta_id
        Else
            archivoResp2.CuentaConvenio = 0
            archivoResp2.ErrorEntidad = "SI"
            archivoResp2.Confirmado = "NO"
            ' Unlike Cabal, a missing payment here is logged and marks the run as having errors.
            Dim errorString = $"Factura ID Nº: {archivoResp2.NumrRefrn} no tiene pagos asociados | Tarjeta: {archivoResp2.NumrTarjt}"
            My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & errorFile, errorString & vbCrLf & linea & vbCrLf & vbCrLf, True)
            huboErrores = True
        End If

        archivoResp2.CuentaCredito = IdCuentaCredito
        lstArchivoRespTarjetaTuyaNBCH.Add(archivoResp2)

        ' Crear registro en ArchivoRespBco para procesamiento
        Dim archivo2 = New ArchivoRespBco()
        archivo2.NombreArchivo = archivoResp2.NombreArchivo
        archivo2.NroTarjeta = archivoResp2.NumrTarjt
        archivo2.NroTarjetaNuevo = archivoResp2.NroTarjetaNuevo ' Copiar el nuevo número de tarjeta
        archivo2.Importe = archivoResp2.Importe
        archivo2.CodigoConfirmacion = archivoResp2.CodigoConfirmacion
        archivo2.DescripcionConfirmacion = archivoResp2.DescripcionConfirmacion
        archivo2.Confirmado = archivoResp2.Confirmado
        archivo2.CuentaConvenio = archivoResp2.CuentaConvenio
        archivo2.CuentaCredito = archivoResp2.CuentaCredito
        archivo2.DescripcionConvenio = "TUYA DEBITO CREDITO NBCH"
        archivo2.ErrorEntidad = archivoResp2.ErrorEntidad
        archivo2.Entidad = archivoResp2.Entidad
        ' Campos extra
        archivo2.Opcional1 = archivoResp2.NumrComrc

        ' Stored as text; it is "0" when the reference could not be parsed.
        archivo2.FacturaId = idFacturaInt.ToString()

        ' usar la extensión del archivo para determinar la fecha de rendición
        Dim extension As String = System.IO.Path.GetExtension(archivoNombre).TrimStart("."c)

        ' MODIFICADO: Hay que tomar como fecha de rendición el final del archivo (ej: 7550.20251016 -> 20251016) ya que el campo de fecha puede ser un timestamp de cuando se generó el archivo
        Dim fechaRendicion As Date = FechaHoy
        Dim fechaFormateada As Date

        ' Validar que la extensión es una fecha válida (8 dígitos y valor numérico está en rango de fechas válidas)
        If extension.Length = 8 AndAlso Date.TryParseExact(extension, "yyyyMMdd", Nothing, System.Globalization.DateTimeStyles.None, fechaFormateada) Then
            fechaRendicion = fechaFormateada
        End If
        archivo2.FechaRendicion = fechaRendicion
        '_____Fin modificación fecha de rendición____
        lstArchivoRespBco.Add(archivo2)
    End Sub

#End Region

End Class
