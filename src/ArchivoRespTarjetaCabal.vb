' Holds one record of a Cabal card response as plain properties with non-null defaults, plus
' confirmation and account fields and a linked entidad. The entidad is created empty on first
' read, so vAyN and vNDoc can always be read. v_Convenio looks up an account description through
' the session connection, and vFechaVtoTarjeta reformats a four-character expiry for display.
Imports modEntities
Class ArchivoRespTarjetaCabal
    Property IdentificacionSocio As String = ""
    Property NroTarjeta As String = ""
    Property ImporteOriginal As Decimal = 0
    Property Domicilio As String = ""
    Property SucursalEmisora As String = ""
    Property Localidad As String = ""
    Property ResultadoNovedad As String = ""
    Property IndicativoNuevaTarjeta As String = "0"
    Property LeyendaResumen As String = ""
    ''' <summary>
    ''' Assigning Nothing to a DateTime gives its default value (DateTime.MinValue), not a null, so
    ''' code that tests for an unset date must compare against that value.
    ''' </summary>
    Property FechaPresentacion As DateTime = Nothing
    Property NombreTitular As String = ""
    Property CicloFacturacion As String = ""
    Property NroComercio As String = ""
    Property CodigoMoneda As String = ""
    Property FechaVtoTarjeta As String = ""
    Property NroUsuarioActual As String = ""
    Property SignoImporte As String = " "
    Property NroCupon As String = ""
    Property NroComponente As String = ""
    Property CodigoPostal As String = ""
    Property CodOperacion As String = ""
    Property IdentificacionSocioExtendida As String = ""
    Property Importe As Decimal = 0
    Property EsContracargo As Boolean = False

    Property NombreArchivo As String = ""
    Property Confirmado As String = "NO"
    Property DescripcionConfirmacion As String = ""
    Property CodigoConfirmacion As String = ""
    Property ErrorEntidad As String = ""

    Property CuentaConvenio As String = ""
    Property CuentaCredito As String = ""
    Property DescripcionConvenio As String = "CABAL DEBITO AUTOMATICO"

    Private _Entidad As entidad
    Property Entidad As entidad
        Get
            ' If no entidad was assigned, or Nothing was assigned, the next read stores a fresh
            ' empty entidad, so the views below never dereference Nothing.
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
    ReadOnly Property v_Convenio As String
        Get
            ' No result is cached: each read of this property queries the connection again.
            Dim cuentaConv As New cuenta
            ' Empty or whitespace-only CuentaConvenio yields "". Any other non-numeric text makes
            ' CInt throw.
            If Not String.IsNullOrWhiteSpace(CuentaConvenio) Then
                cuentaConv.FillBycuenta(CInt(CuentaConvenio), ClsVariablesSesion.Instancia.getConn)
                Return cuentaConv.descripcion
            End If
            Return ""
        End Get
    End Property
    ReadOnly Property vFechaVtoTarjeta As String
        Get
            ' Treats a four-character value as two-digit year then month. For example, "2512"
            ' gives "12" + "/20" + "25" = "12/2025". Values of any other length are returned
            ' unchanged.
            If FechaVtoTarjeta.Length = 4 Then
                Return FechaVtoTarjeta.Substring(2, 2) + "/20" + FechaVtoTarjeta.Substring(0, 2)
            End If
            Return FechaVtoTarjeta
        End Get
    End Property

End Class
