' Turns bank debit-response records into accounting entries. ImportarArchivoSuperville parses
' fixed-width response lines into ArchivoRespBco items and appends them to lstArchivoRespBco.
' ProcesarRptaBco reads that list and groups it by convenio account and rendition date. For each
' group it inserts a process, builds libro_diario lines that settle unpaid installments or mirror
' earlier payments being reversed, and adds one balancing line on the credit account. It then
' posts the entry through AsientoContable on this object's connection and transaction and writes
' one rendicion_proceso per grouped item. Surpluses go both to the entry and to lstSaldoAFavor,
' and lstLibroDiario is rebuilt for each group.
Imports modEntidad.ClsCliente
Imports modEntities
Imports modEntities.ClsEnumerados
Imports modEntities.ClsMain
Imports modEntities.ClsVariablesSesion
Imports modFunciones.FuncUtiles
Imports modTarjeta.ClsLinksPays
Imports modStock

Partial Friend Class ClsRendiciones
    Inherits modEntities.ClsMain

#Region "Rendiciones Tarjetas"
    ''' <summary>
    ''' TotalCobrado is added to, never reset, so the caller's starting value is kept.
    ''' strErroresReversion also only grows, with one line for each reversion that has no matching
    ''' payment entry.
    ''' </summary>
    Public Sub ProcesarRptaBco(ByRef TotalCobrado As Decimal, Optional ByRef strErroresReversion As String = "")

        Try
            ' Only accounts with at least one confirmed row are visited. Within such an account,
            ' unconfirmed rows and reversions are processed too, but reversions on an account with
            ' no confirmed row are never reached.
            Dim lstFormaCta = (From l In lstArchivoRespBco Where l.Confirmado = "SI" Select l.CuentaConvenio Distinct)
            For Each strCuentaConvenio In lstFormaCta
                ' Find returns Nothing when no payment method has this subgroup, and reading
                ' .nombre then throws. The name is only used in the process observation.
                Dim FormaPago = modEntities.ClsEnumerados.Instancia.Formas_Pago.Find(Function(x) x.proceso_subgrupo_id = modEntities.forma_pago.TIPO_MEDIO_PAGO.BCO_PATAGONIA_RECH_DEBITO).nombre
                ' Dates come from the whole list rather than from this account, so some
                ' date/account pairs hold no rows; the Count check below skips those.
                Dim lstArchPorRendic = (From l In lstArchivoRespBco Order By (l.FechaRendicion) Select l.FechaRendicion Distinct).ToList
                For Each fechaRendic In lstArchPorRendic
                    Dim lstListado = New List(Of ArchivoRespBco)
                    ' For example, rows (acct 100, day 1), (acct 100, day 2) and (acct 200, day 1)
                    ' give two groups for account 100 when it is the current account, one per day.
                    lstListado = lstArchivoRespBco.Where(Function(l) l.FechaRendicion = fechaRendic AndAlso l.CuentaConvenio = strCuentaConvenio).ToList
                    If lstListado.Count <> 0 Then
                        'Inserto los proceso
                        Dim Proc As New proceso("LIQUIDACION BANCARIA", "", Nothing, "")
                        ' The process is stamped with the rendition date rather than the current
                        ' time; FechaHora appears only in the observation text.
                        Proc.fechahora = lstListado.First.FechaRendicion
                        Proc.observacion = "Liquidación bancaria correspondiente a la forma de pago " & FormaPago & " Procesado: " & ClsMain.FechaHora.ToString
                        Proc.InsertConFecha(Me.getConn, Me.gettrn)

                        Dim DiarioSaldoFavor As libro_diario
                        ' The list starts empty for each group, so each posted entry holds only
                        ' this account and date's lines.
                        lstLibroDiario = New List(Of libro_diario)
                        ' Rows with the same invoice number, entity and confirmation are merged
                        ' and their amounts summed; for example, 500 and 300 become one item of
                        ' 800. Every other field, including EsUnaReversion, comes from the first
                        ' row of the group.
                        Dim listadoBcoDistinct = From l In lstListado Group By l.Factura.nro_factura, l.Entidad.id, l.Confirmado Into Group Select TotalImporte = Group.Sum(Function(x) x.Importe), Entidad = Group.First.Entidad, Factura = Group.First.Factura, NombreArchivo = Group.First.NombreArchivo, FechaRendicion = Group.First.FechaRendicion, Cbu = Group.First.Cbu, NroTarjeta = Group.First.NroTarjeta, DescripcionConfirmacion = Group.First.DescripcionConfirmacion, CuentaConvenio = Group.First.CuentaConvenio, Confirmado = Group.First.Confirmado, EsUnaReversion = Group.First.EsUnaReversion

                        For Each archRespDist In listadoBcoDistinct
                            ' Unconfirmed non-reversion items add no diary lines but still fall
                            ' through to the rendicion_proceso insert below.
                            If Not archRespDist.EsUnaReversion Then
                                If archRespDist.Confirmado = "SI" Then
                                    'SI SE CONFIRMÓ
                                    If archRespDist.TotalImporte > 0 Then 'Si no hay importe, entonces no pasa nada
                                        ' ImporteFacturado is the amount still left to apply; each
                                        ' installment settled lowers it.
                                        Dim ImporteFacturado = archRespDist.TotalImporte
                                        Dim Cuotas As New List(Of libro_diario)

                                        ' This read uses the session connection, not the
                                        ' transaction connection passed to the inserts.
                                        Cuotas = libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, archRespDist.Entidad.id, Nothing, False, archRespDist.Factura.nro_factura, ClsEnumerados.Instancia.lst_Sucursal)

                                        ' Only unpaid (no Fecha_pago) current-account lines on
                                        ' this convenio's account that no other invoice billed
                                        ' qualify: their factura_id is 0 or the sale they come
                                        ' from. CInt fails if the convenio account is not
                                        ' numeric.
                                        Cuotas = Cuotas.FindAll(Function(ln) ln.Fecha_pago Is Nothing AndAlso (ln.factura_id = 0 OrElse ClsDatos.PorId(Of factura)("factura", ln.factura_id).nro_factura = ln.comprobante) AndAlso ln.cuenta_id = ln.cuenta.cta_cte AndAlso ln.cuenta_id = CInt(strCuentaConvenio))

                                        ' Installments are paid in list order, each up to its
                                        ' outstanding debe minus haber.
                                        If Cuotas.Count > 0 Then
                                            For Each dCuota As libro_diario In Cuotas
                                                If ImporteFacturado <= 0 Then Exit For
                                                Dim LineaRend = New libro_diario
                                                With LineaRend
                                                    .proceso_id = Proc.id
                                                    .cuenta_id = dCuota.cuenta_id
                                                    .debe = 0
                                                    ' Worked case: a payment of 1000 against two
                                                    ' installments of 600 outstanding. The first gets
                                                    ' haber 600, leaving 400; the second gets haber 400,
                                                    ' leaving 0; the next pass exits.
                                                    If ImporteFacturado >= dCuota.debe - dCuota.haber Then
                                                        .haber = dCuota.debe - dCuota.haber
                                                        ImporteFacturado = ImporteFacturado - (dCuota.debe - dCuota.haber)
                                                    Else
                                                        .haber = ImporteFacturado
                                                        ImporteFacturado = ImporteFacturado - ImporteFacturado
                                                    End If
                                                    .entidad_id = dCuota.entidad_id
                                                    .vencimiento = dCuota.vencimiento
                                                    .comprobante = dCuota.comprobante
                                                    .cuota = dCuota.cuota
                                                    .cuotas = dCuota.cuotas
                                                    .moneda_id = dCuota.moneda_id
                                                    .sucursal_id = dCuota.sucursal_id
                                                    .conciliado = dCuota.conciliado
                                                End With
                                                lstLibroDiario.Add(LineaRend)
                                            Next
                                            ' Money left after all installments are covered
                                            ' becomes a credit for the client, both as a diary
                                            ' line and as an entry in lstSaldoAFavor.
                                            If ImporteFacturado > 0 Then
                                                ' generar saldo a favor del cliente
                                                GeneraSaldoFavor(lstLibroDiario, Proc, archRespDist.Entidad, ImporteFacturado, FechaHoy, CInt(strCuentaConvenio))
                                                CargarListaSaldoFavor(archRespDist.Entidad, archRespDist.Factura, ImporteFacturado)
                                            End If
                                        Else
                                            ' generar saldo a favor del cliente
                                            GeneraSaldoFavor(lstLibroDiario, Proc, archRespDist.Entidad, ImporteFacturado, FechaHoy, CInt(strCuentaConvenio))
                                            CargarListaSaldoFavor(archRespDist.Entidad, archRespDist.Factura, ImporteFacturado)
                                        End If

                                    End If
                                End If
                            Else
                                ' Every row in lstListado shares fechaRendic, so the search window
                                ' runs from the rendition date to 20 days after it.
                                Dim vencInit As Date = archRespDist.FechaRendicion
                                Dim vencFin As Date = lstListado.First.FechaRendicion.AddDays(20)

                                Dim lstLibroDiarioAsientoALiquidad As List(Of libro_diario) = libro_diario.GetAsientoPagoParaProcesoRevercion(ClsVariablesSesion.Instancia.getConn, archRespDist.Entidad.id, forma_pago.TIPO_MEDIO_PAGO.BCO_PATAGONIA_RECH_DEBITO, strCuentaConvenio, archRespDist.Factura.nro_factura, vencInit, vencFin)

                                If lstLibroDiarioAsientoALiquidad.Count <> 0 Then
                                    For Each reg In lstLibroDiarioAsientoALiquidad
                                        Dim LineaRend = New libro_diario
                                        With LineaRend
                                            .proceso_id = Proc.id
                                            .cuenta_id = reg.cuenta_id
                                            ' Each found payment line is mirrored: its haber
                                            ' becomes a debe on the same account and installment,
                                            ' which cancels the earlier credit. reg_real is
                                            ' carried over as well.
                                            .debe = reg.haber
                                            .haber = 0
                                            .entidad_id = reg.entidad_id
                                            .vencimiento = reg.vencimiento
                                            .comprobante = reg.comprobante
                                            .cuota = reg.cuota
                                            .cuotas = reg.cuotas
                                            .moneda_id = reg.moneda_id
                                            .sucursal_id = reg.sucursal_id
                                            .conciliado = reg.conciliado
                                            .reg_real = reg.reg_real
                                        End With
                                        lstLibroDiario.Add(LineaRend)
                                    Next
                                Else
                                    ' With nothing to reverse, the item is reported and Continue
                                    ' For skips its rendicion_proceso record, so it adds no lines
                                    ' to the entry.
                                    strErroresReversion &= String.Format("- No se pudo encontrar la cuota a revertir del cliente {0} - comprobante: {1} (Id. Fac.: {2}){3}", archRespDist.Entidad.AyN, archRespDist.Factura.nro_factura, archRespDist.Factura.id, vbNewLine)
                                    Continue For
                                End If
                            End If

                            'Generamos la rendicion
                            Dim Rend As New rendicion_proceso
                            ' One record is written for each grouped item that reaches here:
                            ' confirmed, unconfirmed, or a reversion whose payment was found. CInt
                            ' throws if CuentaConvenio is not numeric.
                            With Rend
                                .factura_id = archRespDist.Factura.id
                                .entidad_id = archRespDist.Entidad.id
                                .fecha_hora = ClsMain.FechaHora
                                .respuesta = archRespDist.DescripcionConfirmacion
                                .fecha_rendicion = archRespDist.FechaRendicion
                                .cbu = archRespDist.Cbu
                                .nro_tarjeta = archRespDist.NroTarjeta
                                .cuenta_id = CInt(archRespDist.CuentaConvenio)
                                .setAdicional("archivo_nombre", archRespDist.NombreArchivo)
                                .setAdicional("confirmado", archRespDist.Confirmado)
                                ' The reversion flag is stored as 1 or 0.
                                .setAdicional("es_reversion", IIf(archRespDist.EsUnaReversion, 1, 0))
                                .importe = archRespDist.TotalImporte
                                .proceso_id = Proc.id
                                .Insert(Me.gettrn)
                            End With
                        Next

#Region " REGISTRO FORMA "
                        ' Liquidado is net credit minus debit of all lines so far. The balancing
                        ' line takes the opposite side so the entry sums to zero. For example,
                        ' haber 800 gives debe 800 here, while a reversion debe of 500 gives
                        ' Liquidado -500 and haber 500 here.
                        Dim Liquidado = lstLibroDiario.Sum(Function(l) l.haber - l.debe)
                        DiarioSaldoFavor = New libro_diario
                        With DiarioSaldoFavor
                            .proceso_id = Proc.id
                            ' The credit account is read from the first row, so every row in the
                            ' group is expected to carry the same one.
                            .cuenta_id = CInt(lstListado.First.CuentaCredito)
                            If Liquidado > 0 Then
                                .debe = Liquidado
                            Else
                                ' When Liquidado is exactly 0, a line with both sides zero is
                                ' still added.
                                .haber = Math.Abs(Liquidado)
                            End If
                            ' The balancing line belongs to the branch's own entity, not to a
                            ' client.
                            .entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id
                            .vencimiento = FechaHoy
                            .moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
                            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
                            .conciliado = True
                        End With
                        lstLibroDiario.Add(DiarioSaldoFavor)

                        'Insertamos el asiento contable
                        libro_diario.AsientoContable(lstLibroDiario, Me.getConn, Me.gettrn)

                        ' Reversions make Liquidado negative, so they lower the collected total.
                        TotalCobrado += Liquidado
#End Region
                    End If
                Next
            Next

        Catch ex As Exception
            ' Only the message is kept; the original exception type and stack trace are replaced.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a credit for the client on the convenio account, due on the given date and already
    ''' marked conciliado. The list is a reference, so the caller's list receives the line.
    ''' </summary>
    Private Sub GeneraSaldoFavor(ByVal lstDiario As List(Of libro_diario), ByVal Proc As proceso, ByVal Entidad As entidad, ByVal Importe As Decimal, Vencimiento As Date, ctaconvenio As Integer)
        Dim DiarioSaldoFavor = New libro_diario
        With DiarioSaldoFavor
            .proceso_id = Proc.id
            .cuenta_id = ctaconvenio
            .debe = 0
            .haber = Importe
            .entidad_id = Entidad.id
            .vencimiento = Vencimiento
            .moneda_id = ClsEnumerados.Instancia.lst_Moneda.First.id
            .sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            .conciliado = True
        End With
        lstDiario.Add(DiarioSaldoFavor)
    End Sub

    ''' <summary>
    ''' Only Entidad, Factura and Importe are set on the surplus record; the remaining fields keep
    ''' their defaults.
    ''' </summary>
    Private Sub CargarListaSaldoFavor(Entidad As entidad, Factura As factura, importe As Decimal)
        Dim objArchivoBcoSaldoFavor As New ArchivoRespBco
        objArchivoBcoSaldoFavor.Entidad = Entidad
        objArchivoBcoSaldoFavor.Factura = Factura
        objArchivoBcoSaldoFavor.Importe = importe
        lstSaldoAFavor.Add(objArchivoBcoSaldoFavor)
    End Sub


    ''' <summary>
    ''' Returns True when any diary line on the account with code Ctabco exists for the given date.
    ''' First throws when no account has that code.
    ''' </summary>
    Public Function Arch_procesado(ByVal Vencimiento As Date, ByVal Ctabco As String) As Boolean
        Dim CuentaBco = ClsEnumerados.Instancia.Cuentas.Where(Function(l) l.codigo = Ctabco).ToList.First.id

        If libro_diario.FillListByCuentaFecha(CuentaBco, Vencimiento).Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region


    ''' <summary>
    ''' Reads fixed-width fields at set offsets: convenio number at 58 (22 chars), invoice at 88
    ''' (15), amount at 103 (10) and response code at 173 (3). A line shorter than 176 characters
    ''' makes Substring throw.
    ''' </summary>
    Private Sub ImportarArchivoSuperville(ByVal linea As String, archivoNombre As String)

        Dim itemARB As New ArchivoRespBco
        With itemARB

            .NombreArchivo = archivoNombre
            Dim cliente As New entidad()
            Dim nroConvenio = linea.Substring(58, 22).Trim
            ' The client is looked up by the trimmed convenio number; an id of 0 or less counts as
            ' not found.
            cliente.FillByEntidad(nroConvenio, Me.getConn)

            If (cliente IsNot Nothing) AndAlso cliente.id > 0 Then

                .Entidad = cliente
                ' The account matching code "027" is preferred for the CBU. Otherwise the first
                ' account is used, and First throws if the client has none.
                If .Entidad.lstEntidadCuenta.Exists(Function(x) x.v_cbuBanco = "027") Then
                    .Cbu = .Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "027").cbu
                Else
                    .Cbu = .Entidad.lstEntidadCuenta.First.cbu
                End If

                ' Both accounts come from parameters, with the given defaults when they are not
                ' set.
                .CuentaConvenio = parametro.GetValor("CTA_CONVENIO_BCO_SUPERVILLE", "11410036", "CUENTA CONVENIO BCO PATAGONIA PARA CTA CTE")
                .CuentaCredito = parametro.GetValor("CTA_CREDITO_BCO_SUPERVILLE", "11210020", "CUENTA CREDITO BCO SUPERVILLE PARA LA RENDICION")

                .DescripcionConvenio = "BCO SUPERVILLE"
                ' The amount is in hundredths, so "0000012345" becomes 123.45.
                .Importe = CDec(linea.Substring(103, 10))
                .Importe = .Importe / 100

                Dim factura As New factura()
                Dim nFactura As String = linea.Substring(88, 15)
                ' Keeps the text after the first hyphen, so "0001-00012345" becomes "00012345".
                ' Without a hyphen IndexOf gives -1 and the whole field is kept, including any
                ' padding.
                nFactura = nFactura.Substring(nFactura.IndexOf("-") + 1)
                factura.FillByfactura(nFactura, Me.getConn)

                If (factura IsNot Nothing) AndAlso factura.id > 0 Then

                    .FacturaId = factura.id
                    .Factura = factura
                    .CodigoConfirmacion = linea.Substring(173, 3)
                    ' The rendition date is today, not a value from the line, so every line of one
                    ' import falls into the same date group.
                    .FechaRendicion = FechaHoy

                    ' Only code "ACE" counts as accepted; any other code is described through
                    ' SeleccionarErrorBcos.
                    If .CodigoConfirmacion = "ACE" Then
                        .Confirmado = "SI"
                    Else
                        .Confirmado = "NO"
                        .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion)
                    End If

                Else
                    ' An unknown invoice is marked R999 and unconfirmed, but the item is still
                    ' added to the list.
                    .CodigoConfirmacion = "R999"
                    .Confirmado = "NO"
                    .DescripcionConfirmacion = SeleccionarErrorBcos(.CodigoConfirmacion) + " (" + nFactura + ")"
                End If
                lstArchivoRespBco.Add(itemARB)
            Else
                Dim cadena = "Falta dar de alta el cliente CBU Nº: " + .Cbu
                ' An item with an unknown client is never added to lstArchivoRespBco, so it never
                ' reaches ProcesarRptaBco.
                .ErrorEntidad = "SI"

                ' Slashes and colons are removed so the date can be used in a file name; the last
                ' argument True appends to a file that already exists.
                Dim nombreArch = "Errores_" + ClsMain.FechaHoy.ToString.Replace("/", "-").ToString.Replace(":", "") + ".txt"
                My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.Desktop + "/" + nombreArch, cadena + vbNewLine + linea + vbNewLine + vbNewLine, True)

            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the given text, followed by a line break, to a desktop file whose name starts with
    ''' today's date, so one day's calls target the same name.
    ''' </summary>
    Public Sub GuardarArchivoLog(ByVal strLog As String)
        Dim strRuta = My.Computer.FileSystem.SpecialDirectories.Desktop
        Dim strNombreArchivo = String.Format("{0} REVERSIONES_NO_REALIZADAS.txt", DateTime.Now.ToString("dd-MM-yyyy"))
        CrearArchivoTxt(False, "", strRuta, String.Format("{0} {1}", strLog, vbNewLine), strNombreArchivo, ".txt", Nothing, False, True, "")
    End Sub
End Class
