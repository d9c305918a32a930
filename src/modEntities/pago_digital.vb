Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un cupon de Cuenta Digital emitido para un pago: su numero y, cuando el servicio informa
    ''' que se cobro, la fecha, el importe bruto, la comision y el checksum de la linea.
    ''' </summary>
    Public Class pago_digital
        Public Property id As Integer
        Public Property pago_id As Integer
        Public Property cuenta_digital_id As Integer
        Public Property nro_cupon As String
        Public Property fecha_pago As Date
        Public Property importe_bruto As Decimal
        Public Property importe_comision As Decimal
        Public Property cheksum As String = ""
        ''' <summary>True si el cupon ya tenia checksum, es decir, ya se habia registrado.</summary>
        Public Property vRegistrado As Boolean

        Public ReadOnly Property vTotal As Decimal
            Get
                Return importe_bruto - importe_comision
            End Get
        End Property

        Public ReadOnly Property vNombreCliente As String
            Get
                Return Pago.Factura.Entidad.AyN
            End Get
        End Property

        Private _Pago As pago
        Public ReadOnly Property Pago As pago
            Get
                If _Pago Is Nothing Then
                    _Pago = ClsDatos.Lista(Of pago)("SELECT * FROM pago WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, pago_id).FirstOrDefault
                End If
                Return _Pago
            End Get
        End Property

        Private _Cuenta_digital As cuenta_digital
        Public ReadOnly Property Cuenta_digital As cuenta_digital
            Get
                If _Cuenta_digital Is Nothing Then
                    _Cuenta_digital = ClsDatos.Lista(Of cuenta_digital)("SELECT * FROM cuenta_digital WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, cuenta_digital_id).FirstOrDefault
                End If
                Return _Cuenta_digital
            End Get
        End Property

        ''' <summary>Llena con el cupon de ese numero en la cuenta digital de ese numero de cuenta.</summary>
        Public Sub fillPagoDigitalByNroCupon(nro_cupon As String, numero_cuenta As String, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT pd.* FROM pago_digital pd JOIN cuenta_digital cd ON cd.id = pd.cuenta_digital_id WHERE pd.nro_cupon = @p0 AND cd.numero_cuenta = @p1",
                            conn, nro_cupon, numero_cuenta)
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "pago_digital", conn, trn)
        End Sub
    End Class

End Namespace
