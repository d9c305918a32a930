' Turns a bank response table into ArchivoRespBco entries appended to the class's
' lstArchivoRespBco list, one per row, each linked to its invoice, entity and accounts. Both
' importers follow the same order: gather every invoice id from the table, load all of those
' invoices in one FillListByIds call, then look each row's invoice up in that list. The
' finance-company import throws and stops at the first bad row. The NBCH_DD import records each
' bad row as an error entry, appends its message to a dated file on the desktop and reports
' through a ByRef flag. ProcesarArchivoNBCH_DD runs that import on a task while a progress form
' stays open.
Imports modEntities
Imports modFunciones

Partial Class ClsRendiciones
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Rows already added to lstArchivoRespBco before an exception stay in the list, because
    ''' nothing here removes them.
    ''' </summary>
    Private Sub ImportarArchivoCompaniaFinanciera(T As DataTable, archivoNombre As String)


        Dim listaIDsFactura As New List(Of Integer)
        Dim lstFacturas As New List(Of factura)

        ' The whole table is checked before any conversion, so CInt below cannot fail on text.
        ' IsNumeric is False for DBNull, so an empty identifier also rejects the file.
        If (From fila As DataRow In T.Rows() Where Not (IsNumeric(fila.Item("IDENTIFICADOR DEBITO"))) Select fila.Item("IDENTIFICADOR DEBITO")).Any Then
            Throw New Exception("Se encontraron caracteres no numericos en IDENTIFICADOR DEBITO")
        End If

        listaIDsFactura.AddRange((From fila As DataRow In T.Rows() Select CInt(fila.Item("IDENTIFICADOR DEBITO"))).ToList)

        ' One query loads every invoice. The loop below then searches this list in memory instead
        ' of querying once per row.
        lstFacturas = factura.FillListByIds(listaIDsFactura, Me.getConn)

        For Each row As DataRow In T.Rows

            Dim oArchivoRespBco As New ArchivoRespBco
            With oArchivoRespBco
                .NombreArchivo = archivoNombre
                .FacturaId = row.Item("IDENTIFICADOR DEBITO")
                If Not (lstFacturas.Exists(Function(x) x.id = .FacturaId)) Then
                    .FacturaId = ""
                    Throw New Exception("No se encontro la factura con id=" & row.Item("IDENTIFICADOR DEBITO"))
                End If
                .Factura = lstFacturas.Find(Function(x) x.id = .FacturaId)

                .Entidad.FillByEntidad(.Factura.entidad_id, ClsVariablesSesion.Instancia.getConn)
                .Importe = row("MONTO")
                .FechaRendicion = FechaHoy
                .Confirmado = row("DEBITADO")
                ' Takes the account of the first payment only. First throws if the invoice has no
                ' payments, which the exception handler in the caller would see.
                .CuentaConvenio = .Factura.lst_Pago.First.Forma_pago.cuenta_id
                .CuentaCredito = cfg_Configuracion.Param_CTA_CREDITO_COMPANIA_FINANCIERA()

                ' A null COMMENT becomes an empty string, so DescripcionConfirmacion is never
                ' DBNull.
                If row.Item("COMENTARIO") IsNot DBNull.Value Then
                    .DescripcionConfirmacion = row.Item("COMENTARIO")
                Else
                    .DescripcionConfirmacion = ""
                End If

                lstArchivoRespBco.Add(oArchivoRespBco)
            End With
        Next
    End Sub

    ''' <summary>
    ''' huboErrores is reset to False on entry and set to True for each row that fails. The caller
    ''' reads it only after the method returns.
    ''' </summary>
    Private Sub ImportarArchivoNBCH_DD(T As DataTable, archivoNombre As String, Optional ByRef huboErrores As Boolean = False)

        Dim listaIDsFactura As New List(Of Integer)
        Dim lstFacturas As New List(Of factura)
        Dim nombreArchivoErroresBase = "Errores_NBCH_DD_{0}.txt"
        ' The file name depends only on today's date. Because every write below appends, errors
        ' from several runs on the same day build up in one file. ProcesarArchivoNBCH_DD rebuilds
        ' this same name for its warning, so the two formats must match.
        Dim nombreArchivoErrores = String.Format(nombreArchivoErroresBase, FechaHoy.ToString("dd-MM-yyyy"))
        Dim rutaArchivoErrores = My.Computer.FileSystem.SpecialDirectories.Desktop & "/" & nombreArchivoErrores
        huboErrores = False

        ' The first pass keeps only distinct ids that parse to a number above zero, so invalid
        ' rows never reach the batch query.
        For Each fila As DataRow In T.Rows()
            Dim idFacturaStr As String = ParseStringSafe(fila("RF_DEBIT"))
            ' For example, "000123" becomes "123", which parses as 123. A value of "0000" becomes
            ' "", which fails TryParse and is treated as invalid in the second pass.
            idFacturaStr = idFacturaStr.TrimStart("0"c) ' Por si vienen ceros a la izquierda
            Dim idFactura As Integer

            If Integer.TryParse(idFacturaStr, idFactura) AndAlso idFactura > 0 Then
                If Not listaIDsFactura.Contains(idFactura) Then
                    listaIDsFactura.Add(idFactura)
                End If
            End If
        Next

        lstFacturas = factura.FillListByIds(listaIDsFactura, Me.getConn)

        For Each fila As DataRow In T.Rows()

            Dim archivoResp As New ArchivoRespBco
            ' Each early-exit branch adds the entry itself and then uses Continue For, which skips
            ' the shared Add at the bottom. An exception falls through to the Catch block and then
            ' to that shared Add, so each row yields exactly one entry.
            Try
                With archivoResp

                    .NombreArchivo = archivoNombre
                    .FechaRendicion = FechaHoy

                    Dim facturaId As Integer
                    Dim idFacturaStr As String = ParseStringSafe(fila("RF_DEBIT"))

                    idFacturaStr = idFacturaStr.TrimStart("0"c)

                    If Not Integer.TryParse(idFacturaStr, facturaId) OrElse facturaId = 0 Then
                        .ErrorEntidad = "SI"
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = $"Valor inválido en RF_DEBIT: {fila("RF_DEBIT")}"

                        My.Computer.FileSystem.WriteAllText(
                                   rutaArchivoErrores,
                                   .DescripcionConfirmacion & vbNewLine & vbNewLine,
                                   True)

                        huboErrores = True

                        lstArchivoRespBco.Add(archivoResp)

                        Continue For
                    End If

                    .FacturaId = facturaId

                    If Not lstFacturas.Exists(Function(x) x.id = facturaId) Then
                        .ErrorEntidad = "SI"
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = $"No se encontró la factura con id={facturaId} (RF_DEBIT: {fila("RF_DEBIT")})"
                        My.Computer.FileSystem.WriteAllText(
                                    rutaArchivoErrores,
                                    .DescripcionConfirmacion & vbNewLine & vbNewLine,
                                    True)

                        huboErrores = True

                        lstArchivoRespBco.Add(archivoResp)

                        Continue For
                    End If
                    .Factura = lstFacturas.Find(Function(x) x.id = facturaId)

                    .Entidad.FillByEntidad(.Factura.entidad_id, ClsVariablesSesion.Instancia.getConn)

                    ' A missing payment list is recorded as a row error here, where the
                    ' finance-company import would let First throw.
                    If .Factura.lst_Pago.Any Then
                        .CuentaConvenio = .Factura.lst_Pago.First.Forma_pago.cuenta_id
                    Else
                        .CuentaConvenio = ""
                        .ErrorEntidad = "SI"
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = $"La factura id={facturaId} no tiene formas de pago registradas."
                        My.Computer.FileSystem.WriteAllText(
                                    rutaArchivoErrores,
                                    .DescripcionConfirmacion & vbNewLine & vbNewLine,
                                    True)

                        huboErrores = True

                        lstArchivoRespBco.Add(archivoResp)

                        Continue For
                    End If
                    ' The parameter is read with a default value and a description. Its value
                    ' depends on stored configuration.
                    .CuentaCredito = parametro.GetValor("CTA_CREDITO_NBCH", "11210001", "CUENTA CREDITO BANCO NUEVO BANCO DEL CHACO PARA LA RENDICION")

                    .Cbu = ParseStringSafe(fila(COL_COLUMBIA_CBU))

                    Dim codigoRechazo As String = ParseStringSafe(fila("MOTIVO_RE"))

                    ' An empty MOTIVO_RE means the debit was accepted, so IMP_COMP is the amount.
                    ' Any code means a rejection, so IMP_RECH is used, and the code is kept and
                    ' translated.
                    If String.IsNullOrEmpty(codigoRechazo) Then
                        .Importe = ParseDecimalSafe(fila("IMP_COMP"))
                        .Confirmado = "SI"
                        .DescripcionConfirmacion = ""
                    Else
                        .Importe = ParseDecimalSafe(fila("IMP_RECH"))
                        .Confirmado = "NO"
                        .CodigoConfirmacion = codigoRechazo
                        .DescripcionConfirmacion = GetDescripcionRechazoNBCH_DD(codigoRechazo)
                    End If
                End With
            Catch ex As Exception
                archivoResp.ErrorEntidad = "SI"
                archivoResp.Confirmado = "NO"
                archivoResp.DescripcionConfirmacion = $"Error inesperado procesando RF_DEBIT={fila("RF_DEBIT")}: {ex.Message}"
                My.Computer.FileSystem.WriteAllText(
                         rutaArchivoErrores,
                         archivoResp.DescripcionConfirmacion & vbNewLine & vbNewLine,
                         True)

                huboErrores = True
            End Try

            lstArchivoRespBco.Add(archivoResp)

        Next

    End Sub
    ''' <summary>
    ''' The import runs on a worker task while this thread pumps messages, so the progress form
    ''' keeps repainting.
    ''' </summary>
    Private Sub ProcesarArchivoNBCH_DD(Table As DataTable, archivoNombre As String)

        Dim formProgreso As New Form()
        Dim huboErrores As Boolean = False

        Try
            formProgreso = FuncUtiles.CargarBarraDeProgreso()

            Dim tareaImportacion = New Task(
                Sub()
                    ' huboErrores is captured by the lambda, so the flag the task writes is the
                    ' same variable checked after the Try.
                    ImportarArchivoNBCH_DD(Table, archivoNombre, huboErrores)
                End Sub)

            tareaImportacion.Start()

            While (tareaImportacion.Status <> TaskStatus.RanToCompletion)
                System.Windows.Forms.Application.DoEvents()
                ' A faulted task never reaches RanToCompletion, so this check is what ends the
                ' loop. It rethrows the task's AggregateException, which the first Catch handles.
                If tareaImportacion.IsFaulted Then
                    Throw tareaImportacion.Exception
                End If
            End While

            FuncUtiles.CerrarBarraDeProgreso(formProgreso)

        Catch ae As AggregateException
            FuncUtiles.CerrarBarraDeProgreso(formProgreso)
            ' The inner exception holds the real import error, so its message is shown when
            ' present.
            MessageBox.Show(If(ae.InnerException IsNot Nothing, ae.InnerException.Message, ae.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            FuncUtiles.CerrarBarraDeProgreso(formProgreso)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' This runs even after a caught exception, so rows that had already failed are still
        ' reported.
        If huboErrores Then
            MessageBox.Show(
                $"Se encontraron errores durante la importación. Revisá el archivo con el detalle en el escritorio:{vbNewLine}{vbNewLine}Errores_NBCH_DD_{FechaHoy.ToString("dd-MM-yyyy")}.txt",
                "Importación con errores",
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning
            )
        End If

    End Sub

    Private Function GetDescripcionRechazoNBCH_DD(codigo As String) As String
        ' Matching is case-insensitive: "r10" gives "Falta de Fondos". An unknown code such as
        ' "X99" is returned unchanged, so the description is never empty.
        Select Case codigo.ToUpper()
            Case "R02" : Return "Cta Cerrada p/Orden judicial"
            Case "R03" : Return "Cuenta Inexistente"
            Case "R04" : Return "Numero de Cuenta Invalido"
            Case "R07" : Return "Solicitud de la Enti. origin."
            Case "R08" : Return "Orden de no pagar"
            Case "R09" : Return "Dia no Laborable"
            Case "R10" : Return "Falta de Fondos"
            Case "R13" : Return "Suc/Entid/Destino Inexistente"
            Case "R14" : Return "Id. Cliente en Empr. Erronea"
            Case "R15" : Return "Baja de Servicios"
            Case "R17" : Return "Error de Formato"
            Case "R18" : Return "Fecha de Compensacion Erronea"
            Case "R19" : Return "Importe Erroneo"
            Case "R20" : Return "Mon Distinta a la Cta de Deb."
            Case "R23" : Return "Sucursal no Habilitada"
            Case "R24" : Return "Transaccion Duplicada"
            Case "R25" : Return "Error en Registro Adicional"
            Case "R26" : Return "Error en campo Mandatario"
            Case "R27" : Return "Error en Contador de Registro"
            Case "R28" : Return "Rechazo 1º vencimiento"
            Case "R29" : Return "Reversion ya efectuada"
            Case "R31" : Return "Vuelta Atras de Camara"
            Case "R34" : Return "Cliente no Adherido"
            Case "R75" : Return "Fecha invalida"
            Case "R76" : Return "Err. FLD11 de CAB de lote"
            Case "R77" : Return "Error en FLD 4 Reg.Individual"
            Case "R78" : Return "Error en FLD 5 Reg. Individual"
            Case "R79" : Return "Error en FLD 7 Reg. Individual"
            Case "R80" : Return "Err. FLD3 del Reg. adicional"
            Case "R86" : Return "Id. de la Empresa Erronea"
            Case "R87" : Return "Error en FLD 9 de R.I. 1º byte"
            Case "R88" : Return "Error FLD 2 de Reg.Individual"
            Case "R89" : Return "Error en Trans. no monetarias"
            Case "R90" : Return "Trns. no corresp. no existe Or"
            Case "R91" : Return "Cod. Ent.Incomp.c/mon.Transac."
            Case "R93" : Return "Dia no laborable"
            Case "R95" : Return "Revers. Rcptor. Fuera termino"
            Case Else : Return codigo
        End Select
    End Function

    ''' <summary>
    ''' Returns 0 for null, DBNull, blank or unparseable input, so a bad amount cannot be told apart
    ''' from a real zero.
    ''' </summary>
    Private Shared Function ParseDecimalSafe(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0

        ' Numeric cell types are converted directly, so only text goes through culture-dependent
        ' parsing.
        If TypeOf value Is Decimal Then Return CDec(value)
        If TypeOf value Is Double Then Return CDec(CDbl(value))
        If TypeOf value Is Single Then Return CDec(CSng(value))
        If TypeOf value Is Long Then Return CDec(CLng(value))
        If TypeOf value Is Integer Then Return CDec(CInt(value))

        Dim s As String = value.ToString().Trim()
        If String.IsNullOrEmpty(s) Then Return 0

        Dim resultado As Decimal
        ' The current culture is tried first, then the invariant one. NumberStyles.Any also
        ' accepts thousands separators, currency symbols and parentheses for negatives. For
        ' example, under a comma-decimal culture "1.234,56" parses as 1234.56 on the first
        ' attempt.
        If Decimal.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, resultado) Then
            Return resultado
        End If

        If Decimal.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, resultado) Then
            Return resultado
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Never returns Nothing, so callers can call TrimStart or IsNullOrEmpty on the result without
    ''' a null check.
    ''' </summary>
    Private Shared Function ParseStringSafe(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""

        Return value.ToString().Trim()
    End Function
End Class
