' Builds accrual journal lines in memory and then posts them as one accounting entry.
' DevengarCuotaSocial or DevengarPunitorios first fills the shared lstLibroDiario with debit
' lines. Devengar then consolidates those lines, adds matching income credits and hands the result
' to libro_diario.AsientoContable. Each filling method resets the list first, so calling both
' before Devengar keeps only the lines from the second call. Devengar also empties the list once
' it has posted.
Imports modEntities
Imports modFunciones
Public Class ClsDevengamientos
    Inherits ClsMain

    ''' <summary>
    ''' Pending lines, shared between the filling methods and Devengar.
    ''' </summary>
    Private _lstLibroDiario As List(Of libro_diario)
    ''' <summary>
    ''' The getter creates an empty list when the field is Nothing, so setting the property to
    ''' Nothing acts as a reset.
    ''' </summary>
    Public Property lstLibroDiario As List(Of libro_diario)
        Get
            If _lstLibroDiario Is Nothing Then
                _lstLibroDiario = New List(Of libro_diario)
            End If
            Return _lstLibroDiario
        End Get
        Set(value As List(Of libro_diario))
            _lstLibroDiario = value
        End Set
    End Property

    ''' <summary>
    ''' Adds one debit line per client for the fixed fee held in the CUOTA SOCIAL parameter.
    ''' </summary>
    Public Sub DevengarCuotaSocial()
        Dim CuotaSocial As Object
        ' Drops any lines left from an earlier call.
        lstLibroDiario = Nothing
        CuotaSocial = parametro.GetValor("CUOTA SOCIAL")

        Dim Cuenta_cuotaSocial As Object
        Cuenta_cuotaSocial = parametro.GetValor("CUENTA CUOTA SOCIAL")

        ' The account is checked before the amount, so when both parameters are missing only the
        ' account error is raised.
        If Not IsNumeric(Cuenta_cuotaSocial) Then
            Throw New Exception("No se encontro el parametro CUENTA CUOTA SOCIAL")
        End If
        If Not IsNumeric(CuotaSocial) Then
            Throw New Exception("El parametro CUOTA SOCIAL no es valido")
        End If
        ' The voucher is the current year followed by the month as formatted by CerosAIzq, so
        ' every line from one run shares it.
        Dim Comprobante As String = FechaHoy.Year & CerosAIzq(FechaHoy.Month, 2, "0", True)
        For Each cte As cliente In cliente.FillList(getConn)
            Dim linea As New libro_diario
            linea.cuota = 1
            linea.cuenta_id = Cuenta_cuotaSocial
            linea.comprobante = Comprobante
            linea.cuotas = 1
            linea.entidad_id = cte.entidad_id
            linea.Entidad = cte
            linea.debe = CuotaSocial
            linea.haber = 0
            linea.moneda_id = 1
            linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            Me.lstLibroDiario.Add(linea)

        Next

    End Sub

    ''' <summary>
    ''' Adds an interest debit and an IVA debit for each capital balance that is still open at the
    ''' end of Periodo's month.
    ''' </summary>
    Public Sub DevengarPunitorios(Periodo As Date)
        Dim intPunitorio As Decimal?
        lstLibroDiario = Nothing

        ' Non-numeric parameters leave these nullable values at Nothing, which the IsNumeric
        ' checks below then reject.
        If IsNumeric(parametro.GetValor("INTERES PUNITORIO")) Then
            intPunitorio = parametro.GetValor("INTERES PUNITORIO")
        End If

        Dim Cuenta_Interes_Punitorio As Integer?

        If IsNumeric(parametro.GetValor("CUENTA INTERES PUNITORIO")) Then
            Cuenta_Interes_Punitorio = parametro.GetValor("CUENTA INTERES PUNITORIO")
        End If
        Dim StrCuentas As String = parametro.GetValor("CUENTAS CAPITAL CALCULO PUNITORIO")



        If StrCuentas.Length = 0 Then
            Throw New Exception("No se encontro el parametro CUENTAS CAPITAL CALCULO PUNITORIO")
        End If
        If Not IsNumeric(Cuenta_Interes_Punitorio) Then
            Throw New Exception("No se encontro el parametro CUENTA INTERES PUNITORIO")
        End If

        If Not IsNumeric(intPunitorio) Then
            Throw New Exception("El parametro INTERES PUNITORIO no es valido")
        End If

        ' Without this check, First would fail with a less clear error.
        If ClsEnumerados.Instancia.lst_impuesto.Where(
            Function(i) i.nombre = "IVA" And i.tipo = "DEBITO").Count = 0 Then
            Throw New Exception("El Impuesto IVA DEBITO no se encontro")
        End If

        Dim iva As impuesto = ClsEnumerados.Instancia.lst_impuesto.Where(
            Function(i) i.nombre = "IVA" And i.tipo = "DEBITO").First

        Dim di_inicio_mes As Date = DateSerial(Periodo.Year, Periodo.Month, 1)

        ' Day 0 rolls back to the last day of the previous month. For example, Periodo in February
        ' 2024 gives DateSerial(2024, 3, 0), which is 29 February 2024. For December, month 13
        ' rolls over into the next year.
        Dim di_fin_mes As Date = DateSerial(Periodo.Year, Periodo.Month + 1, 0)

        Dim Comprobante As String = FechaHoy.Year & CerosAIzq(FechaHoy.Month, 2, "0", True)

        Dim linea As libro_diario

        For Each dia As libro_diario In libro_diario.FillSaldoEnFechaCuentas(di_fin_mes, StrCuentas, True, True, Nothing, True, Nothing)
            linea = New libro_diario
            ' Both rates are percentages. A balance of 1000 at 3% gives 30, and IVA at 21% adds
            ' 6.30.
            Dim vImporte As Decimal = (dia.v_Importe * intPunitorio) / 100
            Dim vIva As Decimal = (vImporte * iva.valor) / 100

            linea.cuota = dia.cuota
            linea.cuenta_id = Cuenta_Interes_Punitorio
            linea.comprobante = dia.comprobante
            linea.cuotas = dia.cuotas
            linea.entidad_id = dia.entidad_id
            linea.debe = vImporte
            linea.haber = 0
            linea.moneda_id = dia.moneda_id
            linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            lstLibroDiario.Add(linea)

            linea = New libro_diario
            linea.cuota = dia.cuota
            ' The IVA line goes to the receivable account of the IVA DEBITO tax, not to the
            ' interest account.
            linea.cuenta_id = iva.Cuenta.acobrar
            linea.comprobante = dia.comprobante
            linea.cuotas = dia.cuotas
            linea.entidad_id = dia.entidad_id
            linea.debe = vIva
            linea.haber = 0
            linea.moneda_id = dia.moneda_id
            linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            lstLibroDiario.Add(linea)
        Next

    End Sub
    ''' <summary>
    ''' Posts the pending lines under a new proceso record, using Fecha as the due date of every
    ''' posted line.
    ''' </summary>
    Public Sub Devengar(Operacion As String, Fecha As Date)

        Dim proc As New proceso(Operacion, "", Nothing, "")
        ' The proceso is inserted first because its id is stamped on every line below.
        proc.Insert(getConn, gettrn)

        Dim ldifact As New List(Of libro_diario)
        Dim linea As libro_diario
        ' Lines that share entity, account and voucher collapse into one debit of their net
        ' balance, with the highest cuota. For example, debits of 100 and 50 become a single debit
        ' of 150. The other fields are taken from the group's first line.
        For Each i In (From diario In Me.lstLibroDiario
                 Group diario By diario.entidad_id, diario.cuenta_id, diario.comprobante Into Group, vTotal = Sum(diario.debe - diario.haber), vCuota = Max(diario.cuota)
                 Select vTotal, vCuota, cuenta_id, comprobante, entidad_id, Cuenta = Group.First.Cuenta, cuotas = Group.First.cuotas,
                                  moneda_id = Group.First.moneda_id, sucursal_id = Group.First.sucursal_id
                 ).ToList
            linea = New libro_diario
            linea.cuota = i.vCuota
            linea.cuenta_id = i.cuenta_id
            linea.cuotas = i.cuotas
            linea.comprobante = i.comprobante
            linea.entidad_id = i.entidad_id
            linea.debe = i.vTotal
            linea.haber = 0
            linea.moneda_id = i.moneda_id
            linea.sucursal_id = i.sucursal_id
            linea.vencimiento = Fecha
            linea.proceso_id = proc.id

            ldifact.Add(linea)
        Next

        'Totalizo el monto gravado para contabilizarlo en el Ingreso que corresponde.
        For Each r In (From diario In Me.lstLibroDiario
                 Group diario By diario.cuenta_id Into Group, vTotal = Sum(diario.v_Importe)
                 Select vTotal, Cuenta = Group.First.Cuenta).ToList

            ' Each account's total v_Importe is credited to that account's income account under
            ' the session branch's own entity.
            linea = New libro_diario
            linea.cuota = 1
            linea.cuenta_id = r.Cuenta.ingreso
            linea.cuotas = 1
            linea.entidad_id = ClsVariablesSesion.Instancia.Sucursal.entidad_id
            linea.debe = 0
            linea.haber = r.vTotal
            linea.moneda_id = 1
            linea.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            linea.vencimiento = Fecha
            linea.proceso_id = proc.id
            ldifact.Add(linea)

        Next

        ' All lines are posted in one call on the shared connection and transaction.
        libro_diario.AsientoContable(ldifact, getConn, gettrn)
        ' The list is cleared so that a later Devengar call cannot post the same lines again.
        lstLibroDiario = Nothing
    End Sub

End Class
