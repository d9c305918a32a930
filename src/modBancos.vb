Imports modEntidad.CLS
''' <summary>
''' Holds only the shared rejection-code lookup. There is no per-file state, so it is never
''' instantiated.
''' </summary>
Public Class ArchivoBanco

    ''' <summary>
    ''' Declared without a return type, so callers get an Object holding a String. Every path
    ''' returns a non-empty text, so a caller never receives Nothing.
    ''' </summary>
    Public Shared Function GetDescripcionRechazo(Codigo As String)
        ' Codes are matched whole and as given, under the project's Option Compare setting.
        ' Nothing is trimmed, so "R02 " with a trailing space falls to Case Else.
        Select Case Codigo
            Case "R02"
                Return "CUENTA CERRADA / BLOQUEADA / INMOVILIZADA"
            Case "R03"
                Return "CUENTA INEXISTENTE"
            Case "R04"
                Return "NUMERO DE CUENTA INVALIDO"
            Case "R08"
                Return "ORDEN DE NO PAGAR"
            Case "R10"
                Return "FONDOS INSUFICIENTES"
            Case "R13"
                Return "ENTIDAD O DESTINO INEXISTENTE"
            Case "R14"
                Return "IDENTIFICACION DEL CLIENTE EN LA EMPRESA ERRONEA"
            Case "R15"
                Return "BAJA DEL SERVICIO"
            Case "R17"
                Return "ERROR DE FORMATO"
            Case "R19"
                Return "IMPORTE ERRONEO"
            Case "R20"
                Return "MONEDA DISTINTA A LA CUENTA DE DEBITO"
            Case "R23"
                Return "SUCURSAL NO HABILITADA"
            Case "R24"
                Return "TRANSACCION DUPLICADA"
            Case "R26"
                Return "ERROR POR CAMPO MANDATORIO"
            Case "R28"
                Return "RECHAZO PRIMER VENCIMIENTO"
            Case "R29"
                Return "REVERSION YA EFECTUADA"
            Case "R75"
                Return "FECHA INVALIDA"
            Case "R81"
                Return "FUERZA MAYOR"
            Case "R87"
                Return "MONEDA INVALIDA"
            Case "R89"
                Return "ERRORES EN ADHESIONES"
            Case "R91"
                Return "CODIGO DE BANCO INCOMPATIBLE CON MONEDA DE TRANSACCION"
            Case "R95"
                Return "REVERSION RECEPTORA PRESETNADA FUERA DE TERMINO"
            ' Any unlisted code lands here, as do an empty string and Nothing. The caller then
            ' gets this fixed message instead of an error.
            Case Else
                Return "NO SE ENCONTRO EL CODIGO DE ERROR"
        End Select
    End Function

End Class

''' <summary>
''' Holds one header and its detail fields for a single debit transfer file. The properties keep
''' strings exactly as assigned, with no padding, truncation or length check. Each value must
''' already match the width and type stated in its summary.
''' </summary>
Public Class ArchivoBcoEntreRios

#Region "Cabecera"

    ''' <summary>
    ''' REG (Tipo de registro) Largo 1 - Numerico - Posicion 1
    ''' Se completa con 5
    ''' </summary>
    ''' <returns></returns>
    Public Property CabIdRegistro As String = "5"  '001 

    ''' <summary>
    ''' COD (Codigo de clase de transaccion o servicio) Largo 3 - Numerico - Posicion 23
    ''' Se completa con 200
    ''' </summary>
    ''' <returns></returns>
    Public Property CabCodClaseTransaccion As String = "200"   '023

    ''' <summary>
    ''' NE (Nombre de la Empresa) Largo 16 - Alfanumerico - Posicion 50
    ''' </summary>
    ''' <returns></returns>
    Public Property CabNombreEmpresa As String

    ''' <summary>
    ''' INFO DISCR(Identificacion del servicio) Largo 16 - Alfanumerico - Posicion 106
    ''' </summary>
    ''' <returns></returns>
    Public Property CabInfoDiscrecional As String

    ''' <summary>
    ''' C.U.I.T (Codigo unico de identificacion tributaria) Largo 11 - Numerico - Posicion 163
    ''' </summary>
    ''' <returns></returns>
    Public Property CabCuitEmpresa As String

    ''' <summary>
    ''' MOD (Descripcion de la Transaccion) Largo 1 - Numerico - Posicion 194
    ''' </summary>
    ''' <returns></returns>
    Public Property CabPPD As String = "PPD"

    ''' <summary>
    ''' DESC(Descripcion de la Transaccion) Largo 10 - Alfanumerico - Posicion 195
    ''' </summary>
    ''' <returns></returns>
    Public Property CabDescripcionTransaccion As String

    ''' <summary>
    ''' FEC VENC (Fecha de Vencimiento al pago) Largo 6 - Numerico - Posicion 205
    ''' </summary>
    ''' <returns></returns>
    Public Property CabFechaVencimientoPago As String

    ''' <summary>
    ''' FEC PROC (Fecha de Compensacion) Largo 6 - Numerico - Posicion 211
    ''' Se completa con 000000
    ''' </summary>
    ''' <returns></returns>
    Public Property CabFechaCompensacion As String = "000000" '211

    ''' <summary>
    ''' RESERVADO (Campo reservado por ACH) Largo 3 - Alfanumerico - Posicion 217
    ''' </summary>
    ''' <returns></returns>
    Public Property CabReservado As String = "000"

    ''' <summary>
    ''' DIGITO CUIT (Digito verificador del CUIT) Largo 1 - Numerico - Posicion 229
    ''' </summary>
    ''' <returns></returns>
    Public Property CabDigitoVerifCuil As String = "0"

    ''' <summary>
    ''' AA(Identif del destino de la empresa que origino el archivo(banco de entre rios) Largo 8 - Numerico - Posicion 230
    ''' POS 229-232
    ''' </summary>
    ''' <returns></returns>
    Public Property CabIdEntidadOriginante As String = "00000000"

    ''' <summary>
    ''' Numero de lote
    ''' </summary>
    ''' <returns></returns>
    Public Property CabNroLote As String

#End Region

    ''' <summary>
    ''' Detail records use type "6", while the header uses "5". The two defaults keep the record
    ''' types apart when the file is built.
    ''' </summary>
    Public Property DetIdentificadorRegistro As String = "6"
    ''' <summary>
    ''' Fixed transaction class for detail records, distinct from the header's "200".
    ''' </summary>
    Public Property DetCodClaseTransaccion As String = "37"

    ''' <summary>
    ''' 52-63
    ''' CBU Código de banco, sucursal y número de cuenta del Acreedor.
    ''' </summary>
    ''' <returns></returns>
    Public Property DetCBU As String

    ''' <summary>
    ''' 64-73
    ''' Se trunca
    ''' </summary>
    ''' <returns></returns>
    Public Property DetImporte As String

    ''' <summary>
    ''' 75 - 91
    ''' Se completa numero de recibo
    ''' </summary>
    ''' <returns></returns>
    Public Property DetRefUnivoca As String

    ''' <summary>
    ''' 92-106
    ''' Se completa a la derecha con el CUIL
    ''' </summary>
    ''' <returns></returns>
    Public Property DetIdentCliente As String

    ''' <summary>
    '''  107-109
    ''' </summary>
    ''' <returns></returns>
    Public Property DetLibres As String

End Class
