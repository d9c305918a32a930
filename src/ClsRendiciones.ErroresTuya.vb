' Translates two-character rejection codes from a card response into Spanish messages, and turns a
' DataTable of card-settlement rows into ArchivoRespBco records appended to lstArchivoRespBco.
' ImportarArchivoTarjeta first checks every "ID User" value, then passes all the ids to
' factura.FillListByIds in one call. It then walks the rows in order, loading each row's invoice
' and taking its account from the invoice's first payment. It also fills in the configured credit
' account and a confirmation flag for each record. Rows are read by fixed column names, so the
' table must carry "ID User", "Numero Fila", "Dato Opcional", "Dato Opcional 2", "Nro Tarjeta",
' "Importe", "Observaciones" and "Aplicado".
Imports modEntities

Partial Class ClsRendiciones
    Inherits modEntities.ClsMain
    ''' <summary>
    ''' The code is trimmed before matching, so " 43 " gives the same text as "43". Codes that are
    ''' not listed, such as "17" or "57", fall to the default message, which quotes the untrimmed
    ''' input. A Nothing argument fails on Trim.
    ''' </summary>
    Private Function SeleccionarErrorTuyaNBCH(codigo As String) As String
        Select Case codigo.Trim()
            Case "00"
                Return "OPERACION ACEPTADA"
            Case "01"
                Return "RESUMEN SIN CUPONES"
            Case "02"
                Return "DIFERENCIA EN CANTIDAD CUPONES"
            Case "03"
                Return "DIFERENCIA EN IMPORTE CUPONES"
            Case "11"
                Return "COMERCIO INEXISTENTE"
            Case "12"
                Return "ENTIDAD SUCURSAL INEXISTENTE"
            Case "13"
                Return "COMERCIO DADO DE BAJA"
            Case "14"
                Return "COMERCIO INACTIVO"
            Case "15"
                Return "EXCEDE CUOTAS COMERCIO"
            Case "16"
                Return "CANTIDAD DE CUOTAS NO PERMITIDO"
            Case "18"
                Return "NO HABILITADO P/ ESTA TARJETA"
            Case "19"
                Return "COMERCIO NO HABILITADO"
            Case "21"
                Return "PREFIJO DE TARJETA INVALIDO"
            Case "22"
                Return "NRO DE TARJETA INEXISTENTE"
            Case "23"
                Return "TARJETA DADA DE BAJA"
            Case "24"
                Return "TARJETA VENCIDA"
            Case "25"
                Return "TARJETA EN BOLETIN"
            Case "26"
                Return "TARJETA EN BOLETIN CAPTURA"
            Case "27"
                Return "TARJETA CON DENUNCIA"
            Case "28"
                Return "TARJETA EN BOLETIN OBSERVADA"
            Case "29"
                Return "TARJETA INACTIVA"
            Case "30"
                Return "TARJETA NO HABILITADA"
            Case "31"
                Return "CODIGO AUTORIZACION REQUERIDO"
            Case "32"
                Return "DIFIEREN DATOS DE AUTORIZACION"
            Case "33"
                Return "CODIGO DE AUTORIZACION INEX"
            Case "34"
                Return "CODIGO DE AUTORIZACION BAJA"
            Case "35"
                Return "CODIGO DE AUTORIZACION APLICADO"
            Case "36"
                Return "DIFIEREN DATOS AUTO. IMPORTE"
            Case "37"
                Return "DIFIEREN DATOS AUTO. MONEDA"
            Case "38"
                Return "DIFIEREN DATOS AUTO. CUOTAS"
            Case "39"
                Return "DIFIEREN DATOS AUTO. FECHA"
            Case "40"
                Return "DIFIEREN DATOS AUTO. COMERCIO"
            Case "41"
                Return "CUPON MANUSCRITO"
            Case "42"
                Return "IMPORTE 0 O ILEGIBLE"
            Case "43"
                Return "CUPON DUPLICADO"
            Case "44"
                Return "IMPORTE INFERIOR AL MINIMO"
            Case "45"
                Return "IMPORTE SUPERIOR AL MAXIMO"
            Case "46"
                Return "IMPORTE S/DTO MAYOR AL MAXIMO"
            Case "47"
                Return "NO CUMPLE NORMAS OPERATIVAS"
            Case "48"
                Return "ANTIGUEDAD DEL CUPON EXCEDIDA"
            Case "49"
                Return "CANT CUOTAS SUP AL MAXIMO"
            Case "50"
                Return "IMPORTE S/DTO MAYOR AL TOTAL"
            Case "51"
                Return "ENTIDAD NO HABILITADA"
            Case "52"
                Return "CUENTA INEXISTENTE"
            Case "53"
                Return "CUENTA DADA DE BAJA"
            Case "54"
                Return "CUENTA VENCIDA"
            Case "55"
                Return "CUENTA EN BOLETIN"
            Case "58"
                Return "EXCEDE CUOTAS CUENTA"
            Case "59"
                Return "CUENTA INACTIVA"
            Case "61"
                Return "IMPORTE MAYOR AL DISPONIBLE"
            Case "62"
                Return "IMPORTE MAYOR AL DISP. CUOTA 1"
            Case "63"
                Return "IMPORTE MAYOR AL DISP. CUOTAS"
            Case "64"
                Return "IMPORTE MAYOR AL DISP. ADEL"
            Case "65"
                Return "IMPORTE MAYOR AL DISP. TICKETS"
            Case "69"
                Return "IMPORTE MAYOR AL DISP. (CUENTA)"
            Case "71"
                Return "NUMERO DE DOCUMENTO ERRONEO"
            Case "72"
                Return "FECHA DE NACIMIENTO ERRONEA"
            Case "73"
                Return "CODIGO DE SEGURIDAD ERRONEO"
            Case "74"
                Return "CODIGO DE MONEDA ERRONEO"
            Case "80"
                Return "TRANSACCION ERRONEA"
            Case "81"
                Return "CLEARING NO PERMITIDO"
            Case "82"
                Return "T. FLOTA DATOS INCORRECTOS"
            Case "87"
                Return "ERROR DE ARCHIVO"
            Case "88"
                Return "NO EXISTE OPERACION ORIGINAL"
            Case "89"
                Return "FECHA ILOGICA"
            Case "90"
                Return "ERROR DE SISTEMA"
            Case "91"
                Return "TIPO AUTORIZACION INVALIDO"
            Case "92"
                Return "TIPO OPERACION INVALIDO"
            Case "93"
                Return "DATOS ERRONEOS"
            Case Else
                Return String.Format("Código de rechazo desconocido: '{0}'", codigo)
        End Select
    End Function
    ''' <summary>
    ''' New records are appended to lstArchivoRespBco and never replace existing ones. A failure
    ''' partway through leaves the records already built for earlier rows in the list.
    ''' </summary>
    Private Sub ImportarArchivoTarjeta(T As DataTable, archivoNombre As String)
        Dim ids As New List(Of Integer)
        Dim facturas As New List(Of factura)

        'llenar ids de las filas que tengan un nro de fila numerico en "ID User"
        'verificar que no haya caracteres no numericos
        If (T.Rows.Cast(Of Object) _
                .Select(Function(fila) CType(fila, DataRow)) _
                .Where(Function(fila) Not IsNumeric(fila.Item("ID User"))) _
                .Select(Function(fila) fila.Item("ID User")).Any) Then
            Throw New Exception("Se encontraron caracteres no numericos en ID User")
        End If
        ' This conversion relies on the check above, because CInt would throw on text that is not
        ' numeric.
        ids.AddRange(T.Rows.Cast(Of Object) _
                .Select(Function(fila) CType(fila, DataRow)) _
                .Select(Function(fila) CInt(fila.Item("ID User"))) _
                .ToList())
        ' The same getConn connection is used here as for the per-row invoice lookups below.
        factura.FillListByIds(ids, getConn)

        ' Each DataRow produces exactly one ArchivoRespBco, in table order.
        For Each fila As DataRow In T.Rows
            Dim CurrArchivoRespBco As New ArchivoRespBco()
            With CurrArchivoRespBco
                .NombreArchivo = archivoNombre
                Dim CurrFactura As New factura
                .FechaRendicion = ClsMain.FechaHoy
                ' Each column value is assigned directly to the record, so the target property's
                ' type decides how the cell is converted.
                .NroFila = fila.Item("Numero Fila")
                .Opcional1 = fila.Item("Dato Opcional")
                .Opcional2 = fila.Item("Dato Opcional 2")
                .FacturaId = fila.Item("ID User")
                Dim g As Integer
                ' Storing CStr(g) back normalizes the id text, so "0042" becomes "42". If
                ' FillByfactura leaves id at 0, the import throws, and every row after this one is
                ' skipped.
                If Integer.TryParse(.FacturaId, g) Then
                    .FacturaId = CStr(g)
                    CurrFactura.FillByfactura(CInt(.FacturaId), getConn)
                    If CurrFactura.id = 0 Then
                        .FacturaId = ""
                        Throw New Exception("No se encontro la factura con id=" & CStr(g))
                    End If
                    .Factura = CurrFactura
                Else
                    .FacturaId = ""
                End If
                ' The payment account is taken from the first payment of the matched invoice, when it has one.
                Dim primerPago = CurrFactura.lst_Pago.FirstOrDefault()
                ' CurrFactura is a new, unfilled factura whenever the id did not parse, so its
                ' payment list is the one from that empty object.
                If primerPago IsNot Nothing Then
                    .CuentaConvenio = primerPago.Forma_pago.cuenta_id
                Else
                    ' With no payment, CuentaConvenio is not set here, and the row is flagged as
                    ' an entity error.
                    .ErrorEntidad = "SI"
                End If
                ' The value comes from parametro under "CTA_CREDITO_TARJETA", with "11210002" and
                ' the description passed as the fallback. The lookup is repeated for every row.
                .CuentaCredito = parametro.GetValor("CTA_CREDITO_TARJETA", "11210002", "CUENTA CREDITO DONDE LE DEPOSITAN LAS RENDICIONES DE LAS TARJETAS")
                .NroTarjeta = fila.Item("Nro Tarjeta")
                .Importe = fila.Item("Importe")
                ' A null cell is stored as "", so DescripcionConfirmacion is always a string after
                ' this step.
                If fila.Item("Observaciones") IsNot DBNull.Value Then
                    .DescripcionConfirmacion = fila.Item("Observaciones")
                Else
                    .DescripcionConfirmacion = ""
                End If
                ' Only the exact text "Yes" counts as confirmed. Any other value, including "yes"
                ' or "Y", is stored as "NO", and so is a row with no payment account.
                .Confirmado = IIf(fila.Item("Aplicado") = "Yes" AndAlso .CuentaConvenio <> "", "SI", "NO")
                ' The invoice's entity is loaded through the session's connection instance, not
                ' getConn. It runs for every row, including rows whose invoice was not matched
                ' above.
                .Entidad.FillByEntidad(.Factura.entidad_id, ClsVariablesSesion.Instancia.getConn)
            End With
            ' The record is added only after every field is set, so a row that throws above adds
            ' nothing for itself.
            lstArchivoRespBco.Add(CurrArchivoRespBco)
        Next

    End Sub
End Class
