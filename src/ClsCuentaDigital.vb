' Keeps a digital collection account and its digital payments in step with the database and the
' ledger. persistirCuentaDigital writes the current account according to its row state inside one
' transaction, and mirrors inserts and deletes in lstCuentaDigital. PresistirPagoDigital registers
' one process row. For each payment in lstPagosDigitales, it updates the payment if it is not yet
' registered and posts a three-line journal entry through PagoDigitalContable, all tied to that
' process. The lazily created properties never return Nothing, so callers can fill in fields
' directly.
Imports MySql.Data.MySqlClient
Imports modEntities

Public Class ClsCuentaDigital
    Inherits ClsMain

    Private _CuentaDigital As cuenta_digital

    Private Property _Pago As pago

    Private Property _PagoDigital As pago_digital

    Private _lstPagosDigitales As List(Of pago_digital)

    Private _lstCuentaDigital As List(Of cuenta_digital)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The account is created on first read, so callers can set its fields without assigning an
    ''' instance first.
    ''' </summary>
    Property cuentaDigital As cuenta_digital
        Get
            If (_CuentaDigital Is Nothing) Then
                _CuentaDigital = New cuenta_digital
            End If
            Return _CuentaDigital
        End Get
        Set(ByVal value As cuenta_digital)
            _CuentaDigital = value
        End Set
    End Property

    Property Pago As pago
        Get
            If (_Pago Is Nothing) Then
                _Pago = New pago
            End If
            Return _Pago
        End Get
        Set(ByVal value As pago)
            _Pago = value
        End Set
    End Property

    Property PagoDigital As pago_digital
        Get
            If (_PagoDigital Is Nothing) Then
                _PagoDigital = New pago_digital
            End If
            Return _PagoDigital
        End Get
        Set(ByVal value As pago_digital)
            _PagoDigital = value
        End Set
    End Property

    ''' <summary>
    ''' Writes whatever cuentaDigital holds. A row state other than N, U or D writes nothing but
    ''' still commits. Errors are shown to the user and rolled back, not rethrown, so callers cannot
    ''' tell a failure from a success.
    ''' </summary>
    Sub persistirCuentaDigital()
        IniciarTrn()
        Try
            With cuentaDigital
                Select Case .EstadoFila
                    Case "N"c
                        .fecha_alta = ClsVariablesSesion.Instancia.FechaHoy
                        ' Insert returns the new key, which is stored on the entity before the
                        ' entity is added to the list.
                        .id = .Insert(getConn, gettrn)
                        lstCuentaDigital.Add(cuentaDigital)
                    Case "U"c
                        .Update(getConn, gettrn)
                    Case "D"c
                        .Delete(getConn, gettrn)
                        lstCuentaDigital.Remove(cuentaDigital)
                End Select
            End With
            gettrn.Commit()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
            gettrn.Rollback()
        End Try
    End Sub

    Sub PresistirPagoDigital()
        ' Inserted before the loop so that every journal line posted in this run carries the same
        ' process id.
        Dim P As New proceso("PAGO DIGITAL", "", Nothing, "")
        P.Insert(getConn, gettrn)
        For Each PD As pago_digital In lstPagosDigitales
            ' Payments that are already registered are not written again, but their journal
            ' entries are still posted.
            If Not PD.vRegistrado Then
                PD.Update(getConn, gettrn)
            End If
            PagoDigitalContable(PD, P)
        Next
    End Sub

    ''' <summary>
    ''' Builds one balanced entry: the gross amount is credited to the payment method's account and
    ''' split into commission and net debits. For example, gross 1000 and commission 30 give haber
    ''' 1000 against debe 30 and debe 970.
    ''' </summary>
    Private Sub PagoDigitalContable(ByVal pd As pago_digital, ByVal P As proceso)

        Dim asiento As New libro_diario
        Dim lstasiento As New List(Of libro_diario)

        'OP =Forma de pago
        asiento = New libro_diario
        asiento.cuenta_id = pd.Pago.Forma_pago.cuenta_id
        asiento.debe = 0
        asiento.haber = pd.importe_bruto
        asiento.proceso_id = P.id
        asiento.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
        asiento.comprobante = pd.nro_cupon
        ' Only this first line uses the invoice's entity; the other two lines use the digital
        ' account's entity.
        asiento.entidad_id = pd.Pago.Factura.entidad_id
        asiento.moneda_id = pd.Pago.Forma_pago.moneda_id
        asiento.conciliado = pd.Pago.Factura.conciliado
        asiento.vencimiento = pd.fecha_pago
        lstasiento.Add(asiento)

        'PD. comision a pagar
        asiento = New libro_diario
        ' The commission is debited to the acobrar account of the digital account's Cuenta.
        asiento.cuenta_id = pd.Cuenta_digital.Cuenta.acobrar
        asiento.debe = pd.importe_comision
        asiento.haber = 0
        asiento.proceso_id = P.id
        asiento.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
        asiento.comprobante = pd.nro_cupon
        asiento.entidad_id = pd.Cuenta_digital.entidad_id
        asiento.moneda_id = pd.Pago.Forma_pago.moneda_id
        asiento.conciliado = pd.Pago.Factura.conciliado
        asiento.vencimiento = pd.fecha_pago
        lstasiento.Add(asiento)

        asiento = New libro_diario
        asiento.cuenta_id = pd.Cuenta_digital.cuenta_id
        ' The net is whatever remains after commission, so the two debits always add up to the
        ' gross credit.
        asiento.debe = pd.importe_bruto - pd.importe_comision
        asiento.haber = 0
        asiento.proceso_id = P.id
        asiento.sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
        asiento.comprobante = pd.nro_cupon
        asiento.entidad_id = pd.Cuenta_digital.entidad_id
        asiento.moneda_id = pd.Pago.Forma_pago.moneda_id
        asiento.conciliado = pd.Pago.Factura.conciliado
        asiento.vencimiento = pd.fecha_pago
        lstasiento.Add(asiento)

        ' All three lines are posted together on the caller's connection and transaction.
        libro_diario.AsientoContable(lstasiento, getConn, gettrn)

    End Sub

    Public Property lstCuentaDigital As List(Of cuenta_digital)
        Get
            If _lstCuentaDigital Is Nothing Then
                _lstCuentaDigital = New List(Of cuenta_digital)
            End If
            Return _lstCuentaDigital
        End Get
        Set(ByVal value As List(Of cuenta_digital))
            _lstCuentaDigital = value
        End Set
    End Property

    ''' <summary>
    ''' Input for PresistirPagoDigital. An empty list still causes the process row to be inserted.
    ''' </summary>
    Public Property lstPagosDigitales As List(Of pago_digital)
        Get
            If _lstPagosDigitales Is Nothing Then
                _lstPagosDigitales = New List(Of pago_digital)
            End If
            Return _lstPagosDigitales
        End Get
        Set(ByVal value As List(Of pago_digital))
            _lstPagosDigitales = value
        End Set
    End Property

End Class
