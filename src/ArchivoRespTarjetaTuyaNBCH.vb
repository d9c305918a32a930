' Holds one record of a card response as raw string fields, a Decimal Importe, confirmation fields
' with "NO" and empty defaults, and two account fields. It also carries an entidad that is created
' empty on first read, exposing name and document number.
Imports modEntities

Class ArchivoRespTarjetaTuyaNBCH
    Property NumrComrc As String = ""
    Property NumrTarjt As String = ""
    Property NumrRefrn As String = ""
    Property CuotActiv As String = ""
    Property CantCuots As String = ""
    Property FrecDebtc As String = ""
    Property ImprEntrs As String = ""
    Property ImprDecml As String = ""
    Property PerdDebtc As String = ""
    Property Tipomoned As String = ""
    Property CodgError As String = ""
    Property NroTarjetaNuevo As String = ""
    ''' <summary>
    ''' Nothing in this class fills Importe from the string fields, so it stays 0 until a caller
    ''' sets it.
    ''' </summary>
    Property Importe As Decimal = 0

    Property NombreArchivo As String = ""
    Property Confirmado As String = "NO"
    Property DescripcionConfirmacion As String = ""
    Property CodigoConfirmacion As String = ""
    Property ErrorEntidad As String = ""

    Property CuentaConvenio As String = ""
    Property CuentaCredito As String = ""

    Private _Entidad As entidad
    Property Entidad As entidad
        Get
            ' Lazy creation means vAyN and vNDoc can be read even if no entidad was ever assigned.
            ' Assigning Nothing gives an empty one on the next read.
            If _Entidad Is Nothing Then
                _Entidad = New entidad
            End If
            Return _Entidad
        End Get
        Set(value As entidad)
            _Entidad = value
        End Set
    End Property

    ReadOnly Property vAyN As String
        Get
            Return Entidad.AyN
        End Get
    End Property
    ReadOnly Property vNDoc As String
        Get
            Return Entidad.nro_documento
        End Get
    End Property

End Class
