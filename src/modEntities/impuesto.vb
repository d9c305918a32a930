Namespace Global.modEntities

    ''' <summary>Un impuesto (IVA DEBITO...): su alicuota en porcentaje y su cuenta contable.</summary>
    Public Class impuesto
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property valor As Decimal
        Public Property cuenta_id As Integer

        Private _Cuenta As cuenta
        ''' <summary>La cuenta del impuesto; su cuenta acobrar es donde se carga a cada cliente.</summary>
        Public ReadOnly Property Cuenta As cuenta
            Get
                If _Cuenta Is Nothing Then
                    _Cuenta = New cuenta
                    _Cuenta.FillBycuenta(cuenta_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cuenta
            End Get
        End Property
    End Class

End Namespace
