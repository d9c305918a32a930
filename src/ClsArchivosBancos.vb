Imports modEntities
Imports modFunciones

''' <summary>
''' This class holds the header (H), detail (D) and trailer (T) values of one file for this bank.
''' Setters clean and pad input as it arrives, and the string properties return text already sized
''' to each field's width.
''' </summary>
Public Class ArchivoBcoPatagonia

    Private _tipoNovedadEncabezado As String
    Private _razonSocial As String
    Private _tipoNovedadCuerpo As String

    ''' <summary>
    ''' "H"
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property tipoNovedadEncabezado As String
        Get
            ' This is the fixed marker for the header record.
            Return "H"
        End Get
    End Property

    ''' <summary>
    ''' 11 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Private _cuitEmpresa As String
    Public Property cuitEmpresa As String
        Get
            Return _cuitEmpresa
        End Get
        Set(value As String)
            ' Hyphens and spaces are removed before padding, so a formatted CUIT with dashes
            ' becomes 11 digits. A Nothing value throws here, because Replace is called on it.
            value = value.Replace("-", "")
            value = value.Replace(" ", "")
            value = FuncUtiles.CerosAIzq(value, 11, "0", True)
            _cuitEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' 10 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property productoPrestacion As String
        Get
            ' The same CUIT test appears in productoPrestacion, OrigenComercial and razonSocial.
            ' All three must change together or the header values will disagree. The session is
            ' read on each get, not fixed when the object is built.
            If ClsVariablesSesion.Instancia.Empresa.cuit = "30716024578" Then
                ' The text is padded with spaces to the 10-character product field.
                Return FuncUtiles.CerosAIzq("CUOTA", 10, " ", False)
            Else
                Return FuncUtiles.CerosAIzq("CUOTA VTA", 10, " ", False)
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is a 3-character code chosen by the session company's CUIT, like productoPrestacion.
    ''' </summary>
    Public ReadOnly Property OrigenComercial As String
        Get
            If ClsVariablesSesion.Instancia.Empresa.cuit = "30716024578" Then
                Return "023"
            Else
                Return "246"
            End If
        End Get
    End Property

    ''' <summary>
    ''' 19 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Private _fechaPresentacionDate As Date
    ''' <summary>
    ''' The date is kept as a Date. The 8-character text is built from it on each read of
    ''' fechaPresentacion.
    ''' </summary>
    Public Property fechaPresentacionDate As Date
        Get
            Return _fechaPresentacionDate
        End Get
        Set(value As Date)
            _fechaPresentacionDate = value
        End Set
    End Property
    Public ReadOnly Property fechaPresentacion As String
        Get

            Dim dia As String = FuncUtiles.CerosAIzq(CStr(fechaPresentacionDate.Day), 2, "0", True)
            Dim mes As String = FuncUtiles.CerosAIzq(CStr(fechaPresentacionDate.Month), 2, "0", True)
            Dim ano As String = FuncUtiles.CerosAIzq(CStr(fechaPresentacionDate.Year), 4, "0", True)

            ' The result is day, month, year with no separators. Day 5 and month 3 give "05" and
            ' "03" ahead of the four-character year, 8 chars in all. With the constructor's
            ' default Date (1 January of year 1), the year part comes from "1" padded with "0" to
            ' 4.
            Return dia & mes & ano

        End Get
    End Property

    ''' <summary>
    ''' 35 caracteres alfanumericos
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property razonSocial As String
        Get
            ' The session company's CUIT selects a fixed name instead of the stored one. ToUpper
            ' runs after padding, which only adds spaces, so the order does not change the result.
            If ClsVariablesSesion.Instancia.Empresa.cuit = "30716024578" Then
                Return FuncUtiles.CerosAIzq("EDITORIAL DALROLIO", 35, " ", False).ToUpper
            Else
                ' Every space is removed from the session company name before it is padded with
                ' spaces to 35 and upper-cased, so "Mi Empresa Sa" becomes "MIEMPRESASA" plus
                ' padding. The session value is read on every get, so the result follows whichever
                ' company is current.
                Return FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Empresa.razonsocial.Replace(" ", ""), 35, " ", False).ToUpper
            End If
        End Get
    End Property
#Region "item D"

    ''' <summary>
    ''' "D"
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property tipoNovedadCuerpo As String
        Get
            ' This is the fixed marker for each detail record.
            Return "D"
        End Get
    End Property

    ''' <summary>
    ''' 11 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Private _cuitCliente As String
    Public Property cuitCliente As String
        Get
            Return _cuitCliente
        End Get
        Set(value As String)
            ' Hyphens, dots and spaces are removed before padding to 11 with "0", so a CUIT typed
            ' with separators still fits the 11-digit field. A Nothing value throws on the first
            ' Replace.
            value = FuncUtiles.CerosAIzq(value.Replace("-", "").Replace(".", "").Replace(" ", ""), 11, "0", True)
            _cuitCliente = value
        End Set
    End Property

    ''' <summary>
    ''' 22 caracteres
    ''' </summary>
    ''' <returns></returns>
    Private _identificadorClientePagador_EntidadID As String
    Public Property identificadorClientePagador_EntidadID As String
        Get
            Return _identificadorClientePagador_EntidadID
        End Get
        Set(value As String)
            ' Commas and spaces are removed, then the value is padded with spaces to 22 and
            ' upper-cased, so letters in the identifier always go out in capitals. A Nothing value
            ' throws on Replace.
            value = FuncUtiles.CerosAIzq(value.Replace(",", "").Replace(" ", ""), 22, " ", False).ToUpper
            _identificadorClientePagador_EntidadID = value
        End Set
    End Property

    ''' <summary>
    ''' 19 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Private _FechaVtoDate As Date
    ''' <summary>
    ''' The date is kept as a Date. fechaVto builds the text from it on each read.
    ''' </summary>
    Public Property FechaVtoDate As Date
        Get
            Return _FechaVtoDate
        End Get
        Set(value As Date)
            _FechaVtoDate = value
        End Set
    End Property
    Public ReadOnly Property fechaVto As String

        Get
            Dim dia As String = FuncUtiles.CerosAIzq(CStr(FechaVtoDate.Day), 2, "0", True)
            Dim mes As String = FuncUtiles.CerosAIzq(CStr(FechaVtoDate.Month), 2, "0", True)
            Dim ano As Integer = FechaVtoDate.Year
            ' Unlike fechaPresentacion, the year here is not padded. It is 4 chars only for years
            ' 1000 to 9999. With the constructor's default Date (year 1) the result is "01011",
            ' which is 5 chars.
            Return dia & mes & CStr(ano)

        End Get
    End Property

    ''' <summary>
    ''' 22 caracteres
    ''' </summary>
    ''' <returns></returns>
    Private _CbuCliente As entidad_cuenta
    Public Property cbuCliente As entidad_cuenta
        Get
            ' The getter never returns Nothing. The constructor sets the field to Nothing, so the
            ' first read creates an empty entidad_cuenta, and assigning Nothing later resets it
            ' the same way.
            If _CbuCliente Is Nothing Then
                _CbuCliente = New entidad_cuenta
            End If
            Return _CbuCliente

        End Get
        Set(value As entidad_cuenta)
            _CbuCliente = value
        End Set
    End Property

    ''' <summary>
    ''' 15 caracteres
    ''' </summary>
    ''' <returns></returns>
    Private _referenciaDebito_FacturaId As String
    Public Property referenciaDebito_FacturaId As String
        Get
            Return _referenciaDebito_FacturaId
        End Get
        Set(value As String)
            ' The value is padded with "0" to 15 as given. Unlike the CUIT setters, no separators
            ' are removed first.
            value = FuncUtiles.CerosAIzq(value, 15, "0", True)
            _referenciaDebito_FacturaId = value
        End Set
    End Property

    ''' <summary>
    ''' 10 caracteres
    ''' </summary>
    ''' <returns></returns>
    Private _importeDecimal As Decimal
    Public Property importeDecimal As Decimal
        Get
            Return _importeDecimal
        End Get
        Set(value As Decimal)
            _importeDecimal = value
        End Set
    End Property

    ''' <summary>
    ''' The amount is derived from importeDecimal on each read, so only importeDecimal needs to be
    ''' set.
    ''' </summary>
    Public ReadOnly Property importe As String
        Get
            ' The amount is written in cents with no decimal separator. For example, 1234.56
            ' becomes 123456 and is padded with "0" to 10 chars. Math.Round on a Decimal rounds
            ' half to even, so 0.125 gives 12 cents and 0.135 gives 14. Ten digits hold at most
            ' 9999999999 cents. A negative amount carries a "-" sign into the string.
            Return FuncUtiles.CerosAIzq(CStr(Math.Round(_importeDecimal * 100, 0)).ToString, 10, "0", True)
        End Get
    End Property

    ''' <summary>
    ''' "P" de Pesos
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property tipoMoneda As String
        Get
            ' The currency is always pesos. No other currency can be produced by this property.
            Return "P"
        End Get
    End Property

#End Region


    ''' <summary>
    ''' "T"
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property tipoNovedadPie As String
        Get
            ' This is the fixed marker for the trailer record.
            Return "T"
        End Get
    End Property

    ''' <summary>
    ''' 7 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Private _cantidadCasos As String
    ''' <summary>
    ''' The count is stored exactly as given, with no padding. The caller must supply the
    ''' 7-character numeric width itself.
    ''' </summary>
    Public Property cantidadCasos As String
        Get
            Return _cantidadCasos
        End Get
        Set(value As String)
            _cantidadCasos = value
        End Set
    End Property

    ''' <summary>
    ''' 17 caracteres numericos
    ''' </summary>
    ''' <returns></returns>
    Private _importeCasos As String
    ''' <summary>
    ''' The total is stored exactly as given, with no padding. The caller must supply the
    ''' 17-character numeric width.
    ''' </summary>
    Public Property importeCasos As String
        Get
            Return _importeCasos
        End Get
        Set(value As String)
            _importeCasos = value
        End Set
    End Property

    ''' <summary>
    ''' These assignments go through the property setters, so the CUIT, identifier and reference
    ''' fields start as "" run through CerosAIzq rather than as Nothing. Setting cbuCliente to
    ''' Nothing leaves it to be created lazily on first read.
    ''' </summary>
    Public Sub New()
        cuitEmpresa = ""
        fechaPresentacionDate = Nothing
        cuitCliente = ""
        cbuCliente = Nothing
        identificadorClientePagador_EntidadID = ""
        FechaVtoDate = Nothing
        referenciaDebito_FacturaId = ""
        importeDecimal = 0
        cantidadCasos = ""
        ' The total starts as "0" while the count starts as "", so the two trailer fields begin in
        ' different states.
        importeCasos = CStr(0)
    End Sub
End Class

''' <summary>
''' Header (E), detail (C) and trailer (P) fields are plain string holders. No setter pads, trims or
''' checks anything, so the widths in the field comments must be applied before a value is assigned.
''' </summary>
Public Class ArchivoBcoNacionDirecto

    ''' <summary>
    ''' EIdRegistro 1 caracter "E"
    ''' </summary>
    ''' <returns></returns>

    Private _EIdRegistro As String

    ''' EIdArchivo 1 caracter "1"

    Private _EIdArchivo As String

    ''' <summary>
    ''' EDestino 3 caracteres " 15"
    ''' </summary>

    Private _EDestino As String

    ''' <summary>
    ''' EOrigen 3 caracteres cod coelsa
    ''' </summary>

    Private _EOrigen As String

    ''' <summary>
    ''' EFechaPresentacion 8 caracteres numericos AAAAMMDD
    ''' </summary>

    Private _EFechaPresentacion As String

    ''' <summary>
    ''' EHoraPresentacion 6 caracteres numericos
    ''' </summary>

    Private _EHoraPresentacion As String

    ''' <summary>
    ''' EMoneda 1 caracter "P"
    ''' </summary>

    Private _EMoneda As String

    ''' <summary>
    ''' EPrestacion 10 caracteres 
    ''' </summary>

    Private _EPrestacion As String

    ''' <summary>
    ''' EFiller1 Blancos 10 espacios
    ''' </summary>

    Private _EFiller1 As String

    ''' <summary>
    ''' EFechaVto 8 caracteres AAAAMMDD
    ''' </summary>

    Private _EFechaVto As String

    ''' <summary>
    ''' EFiller2  Blancos 9 espacios
    ''' </summary>

    Private _EFiller2 As String

    ''' <summary>
    ''' ENombreEmpresa 11 caracteres Edit Dalrolio
    ''' </summary>

    Private _ENombreEmpresa As String

    ''' <summary>
    ''' ENroLote 6  caracteres numericos segun cuenta del banco
    ''' </summary>

    Private _ENroLote As String

    ''' <summary>
    ''' CIdReg 1 caracter "C"
    ''' </summary>

    Private _CIdReg As String

    ''' <summary>
    ''' CFiller1CodTransaccion 2 caracteres "16"
    ''' </summary>

    Private _CFiller1CodTransaccion As String

    ''' <summary>
    ''' CCbuBco 3 caracteres del cbu  cod del banco
    ''' </summary>

    Private _CCbuBco As String

    ''' <summary>
    ''' CCbuSucursal 4 caracteres del cbu cod de la sucursal
    ''' </summary>

    Private _CCbuSucursal As String

    ''' <summary>
    ''' CCbuDigVerif 1 caracter del cbu
    ''' </summary>

    Private _CCbuDigVerif As String

    ''' <summary>
    ''' CCbuNroCuenta 15 caracteres del cbu  
    ''' </summary>

    Private _CCbuNroCuenta As String

    ''' <summary>
    ''' CImporte
    ''' </summary>

    Private _CImporte As String

    ''' <summary>
    ''' CRefDebitoNroFactura 15 caracteres numeros   
    ''' </summary>

    Private _CRefDebitoNroFactura As String

    ''' <summary>
    ''' CRefClienteDniCliente 22 caracteres pueden ser numeros y letras 
    ''' </summary>

    Private _CRefClienteDniCliente As String

    ''' <summary>
    ''' CFiller2CodRechazo 2 caracteres numericos 
    ''' </summary>

    Private _CFiller2CodRechazo As String

    ''' <summary>
    ''' CFechaVto 8 caracteres numericos AAAAMMDD
    ''' </summary>

    Private _CFechaVto As String

    ''' <summary>
    ''' CFechaCompensacion 8 caracteres numericos AAAAMMDD 
    ''' </summary>

    Private _CFechaCompensacion As String

    ''' <summary>
    ''' CFiller3 5 caracteres vacios
    ''' </summary>

    Private _CFiller3 As String

    ''' <summary>
    ''' CNombreEmpresa 11 caracteres
    ''' </summary>

    Private _CNombreEmpresa As String

    ''' <summary>
    ''' CNroLote 6 caracteres numeros
    ''' </summary>

    Private _CNroLote As String

    ''' <summary>
    ''' PIDRegistro 1 caracter "P"
    ''' </summary>

    Private _PIDRegistro As String

    ''' <summary>
    ''' PCantRegistro 6 caracteres numerica
    ''' </summary>

    Private _PCantRegistro As String

    ''' <summary>
    ''' PSumaTotal 17 caracteres numericos
    ''' </summary>

    Private _PSumaTotal As String

    ''' <summary>
    ''' PFiller1 13 caracteres espacios
    ''' </summary>

    Private _PFiller1 As String

    ''' <summary>
    ''' PFechaVto 8 caracteres numericos AAAAMMDD
    ''' </summary>

    Private _PFechaVto As String

    ''' <summary>
    ''' PFiller2 9 caracteres espacios
    ''' </summary>

    Private _PFiller2 As String

    ''' <summary>
    ''' PNombreEmpresa 11 caracteres alfanumericos
    ''' </summary>

    Private _PNombreEmpresa As String

    ''' <summary>
    ''' PNroLote 6 caracteres numericos
    ''' </summary>

    Private _PNroLote As String


#Region "Properties"
    Public Property EIdRegistro As String
        Get
            Return _EIdRegistro
        End Get
        Set(value As String)
            _EIdRegistro = value
        End Set
    End Property

    Public Property EIdArchivo As String
        Get
            Return _EIdArchivo
        End Get
        Set(value As String)
            _EIdArchivo = value
        End Set
    End Property

    Public Property EDestino As String
        Get
            Return _EDestino
        End Get
        Set(value As String)
            _EDestino = value
        End Set
    End Property

    Public Property EOrigen As String
        Get
            Return _EOrigen
        End Get
        Set(value As String)
            _EOrigen = value
        End Set
    End Property

    Public Property EFechaPresentacion As String
        Get
            Return _EFechaPresentacion
        End Get
        Set(value As String)
            _EFechaPresentacion = value
        End Set
    End Property

    Public Property EHoraPresentacion As String
        Get
            Return _EHoraPresentacion
        End Get
        Set(value As String)
            _EHoraPresentacion = value
        End Set
    End Property

    Public Property EMoneda As String
        Get
            Return _EMoneda
        End Get
        Set(value As String)
            _EMoneda = value
        End Set
    End Property

    Public Property EPrestacion As String
        Get
            Return _EPrestacion
        End Get
        Set(value As String)
            _EPrestacion = value
        End Set
    End Property

    Public Property EFiller1 As String
        Get
            Return _EFiller1
        End Get
        Set(value As String)
            _EFiller1 = value
        End Set
    End Property

    Public Property EFechaVto As String
        Get
            Return _EFechaVto
        End Get
        Set(value As String)
            _EFechaVto = value
        End Set
    End Property

    Public Property EFiller2 As String
        Get
            Return _EFiller2
        End Get
        Set(value As String)
            _EFiller2 = value
        End Set
    End Property

    Public Property ENombreEmpresa As String
        Get
            Return _ENombreEmpresa
        End Get
        Set(value As String)
            _ENombreEmpresa = value
        End Set
    End Property

    Public Property ENroLote As String
        Get
            Return _ENroLote
        End Get
        Set(value As String)
            _ENroLote = value
        End Set
    End Property

    Public Property CIdReg As String
        Get
            Return _CIdReg
        End Get
        Set(value As String)
            _CIdReg = value
        End Set
    End Property

    Public Property CFiller1CodTransaccion As String
        Get
            Return _CFiller1CodTransaccion
        End Get
        Set(value As String)
            _CFiller1CodTransaccion = value
        End Set
    End Property

    ''' <summary>
    ''' The CBU parts (bank, branch, check digit, account) are separate strings. Nothing here splits
    ''' a CBU or checks that the parts agree.
    ''' </summary>
    Public Property CCbuBco As String
        Get
            Return _CCbuBco
        End Get
        Set(value As String)
            _CCbuBco = value
        End Set
    End Property

    Public Property CCbuSucursal As String
        Get
            Return _CCbuSucursal
        End Get
        Set(value As String)
            _CCbuSucursal = value
        End Set
    End Property

    Public Property CCbuDigVerif As String
        Get
            Return _CCbuDigVerif
        End Get
        Set(value As String)
            _CCbuDigVerif = value
        End Set
    End Property

    Public Property CCbuNroCuenta As String
        Get
            Return _CCbuNroCuenta
        End Get
        Set(value As String)
            _CCbuNroCuenta = value
        End Set
    End Property

    ''' <summary>
    ''' The amount is stored as given. Unlike the other bank's class, no conversion to cents or
    ''' padding happens here.
    ''' </summary>
    Public Property CImporte As String
        Get
            Return _CImporte
        End Get
        Set(value As String)
            _CImporte = value
        End Set
    End Property

    Public Property CRefDebitoNroFactura As String
        Get
            Return _CRefDebitoNroFactura
        End Get
        Set(value As String)
            _CRefDebitoNroFactura = value
        End Set
    End Property

    Public Property CRefClienteDniCliente As String
        Get
            Return _CRefClienteDniCliente
        End Get
        Set(value As String)
            _CRefClienteDniCliente = value
        End Set
    End Property

    Public Property CFiller2CodRechazo As String
        Get
            Return _CFiller2CodRechazo
        End Get
        Set(value As String)
            _CFiller2CodRechazo = value
        End Set
    End Property

    Public Property CFechaVto As String
        Get
            Return _CFechaVto
        End Get
        Set(value As String)
            _CFechaVto = value
        End Set
    End Property

    Public Property CFechaCompensacion As String
        Get
            Return _CFechaCompensacion
        End Get
        Set(value As String)
            _CFechaCompensacion = value
        End Set
    End Property

    Public Property CFiller3 As String
        Get
            Return _CFiller3
        End Get
        Set(value As String)
            _CFiller3 = value
        End Set
    End Property

    Public Property CNombreEmpresa As String
        Get
            Return _CNombreEmpresa
        End Get
        Set(value As String)
            _CNombreEmpresa = value
        End Set
    End Property

    Public Property CNroLote As String
        Get
            Return _CNroLote
        End Get
        Set(value As String)
            _CNroLote = value
        End Set
    End Property

    Public Property PIDRegistro As String
        Get
            Return _PIDRegistro
        End Get
        Set(value As String)
            _PIDRegistro = value
        End Set
    End Property

    ''' <summary>
    ''' This count is stored as given. It must be kept in step with the detail records by the
    ''' caller.
    ''' </summary>
    Public Property PCantRegistro As String
        Get
            Return _PCantRegistro
        End Get
        Set(value As String)
            _PCantRegistro = value
        End Set
    End Property

    ''' <summary>
    ''' This total is stored as given. It must agree with the detail amounts, in the same digit
    ''' form.
    ''' </summary>
    Public Property PSumaTotal As String
        Get
            Return _PSumaTotal
        End Get
        Set(value As String)
            _PSumaTotal = value
        End Set
    End Property

    Public Property PFiller1 As String
        Get
            Return _PFiller1
        End Get
        Set(value As String)
            _PFiller1 = value
        End Set
    End Property

    Public Property PFechaVto As String
        Get
            Return _PFechaVto
        End Get
        Set(value As String)
            _PFechaVto = value
        End Set
    End Property

    Public Property PFiller2 As String
        Get
            Return _PFiller2
        End Get
        Set(value As String)
            _PFiller2 = value
        End Set
    End Property

    Public Property PNombreEmpresa As String
        Get
            Return _PNombreEmpresa
        End Get
        Set(value As String)
            _PNombreEmpresa = value
        End Set
    End Property

    Public Property PNroLote As String
        Get
            Return _PNroLote
        End Get
        Set(value As String)
            _PNroLote = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Every field starts as "", not filled to its width. A field left unset stays empty and must
    ''' be given its blanks or zeros by the caller.
    ''' </summary>
    Public Sub New()
        EIdRegistro = ""
        EIdArchivo = ""
        EDestino = ""
        EOrigen = ""
        EFechaPresentacion = ""
        EHoraPresentacion = ""
        EMoneda = ""
        EPrestacion = ""
        EFiller1 = ""
        EFechaVto = ""
        EFiller2 = ""
        ENombreEmpresa = ""
        ENroLote = ""

        CIdReg = ""
        CFiller1CodTransaccion = ""
        CCbuBco = ""
        CCbuSucursal = ""
        CCbuDigVerif = ""
        CCbuNroCuenta = ""
        CImporte = ""
        CRefDebitoNroFactura = ""
        CRefClienteDniCliente = ""
        CFiller2CodRechazo = ""
        CFechaVto = ""
        CFechaCompensacion = ""
        CFiller3 = ""
        CNombreEmpresa = ""
        CNroLote = ""

        PIDRegistro = ""
        PCantRegistro = ""
        PSumaTotal = ""
        PFiller1 = ""
        PFechaVto = ""
        PFiller2 = ""
        PNombreEmpresa = ""
        PNroLote = ""

    End Sub

End Class

''' <summary>
''' Header, detail and trailer fields for this layout are stored exactly as assigned. Record codes,
''' padding and widths from the field comments are the caller's job.
''' </summary>
Public Class ArchivoBcoNacionInteligente

    ''' <summary>
    ''' Eliminar los saltos de linea CHR(10) INDICAN UN NUEVO REGISTRO
    ''' </summary>

    ''' <summary>
    ''' Elminar el retorno de carro CHW(13) INDICAN EL ULTIMO REGISTRO
    ''' </summary>

    ''' <summary>
    ''' Etiporeg1 N (3) Siempre va 001
    ''' </summary>
    Private _EtipoRegistro As String

    ''' <summary>
    ''' Ecasa1 N (5) Fijo ( 00351)
    ''' </summary>
    Private _Ecasa1 As String

    ''' <summary>
    ''' Eproducto1 N (4) Fijo (0121)
    ''' </summary>
    Private _Eproducto1 As String

    ''' <summary>
    ''' Ecuenta1 N (12) Fijo, cuenta de la empresa
    ''' </summary>
    Private _Ecuenta1 As String

    ''' <summary>
    ''' emoneda N (3) Fijo (080)
    ''' </summary>
    Private _Emoneda As String

    ''' <summary>
    ''' Esec1 N (3) Fijo (132)
    ''' </summary>
    Private _Eid1 As String

    ''' <summary>
    ''' Esec1 N (8) FECHA DEL DIA DEL TOPE PARA PRESENTAR LA DEBITACION, NO PUEDE SER 1 DIA ANTES A LA FECHA DE VTO, ADEMAS DE QUE ESA FECHA NO DEBE TENER FERIADO NACIONAL
    ''' </summary>
    Private _Esec1 As String

    ''' <summary>
    ''' efechatop1 N (8) Fecha del dia del Tope
    ''' </summary>
    Private _Efechatop1 As String

    ''' <summary>
    ''' eBNA1 N (2) Fijo (99)
    ''' </summary>
    Private _Ebna1 As String

    ''' <summary>
    ''' efiller N (219) Blanco
    ''' </summary>
    Private _EFiller As String

    ''' <summary>
    ''' ctiporeg2 N (3) Fijo (015)
    ''' </summary>
    Private _Ctiporeg2 As String

    ''' <summary>
    ''' csubctacl2 N (5) DE LA CUENTA DEL CLIENTE SE TOMAN LOS 5 PRIMEROS NUMEROS (00000) FORMATO CBU (************XXXXX**********)
    ''' </summary>
    Private _Csubctacl2 As String

    ''' <summary>
    ''' csistctacl2 N (1) EN CBU EN EL  EL 6º NUMERO (************X*********) 3= BANCO NACION
    ''' </summary>
    Private _Csistctacl2 As String

    ''' <summary>
    ''' cctacl2 N (20) Cuenta del cliente sin padding(ceros nulos), NUMERO DE CTA DEL CLIENTE IDENTIFICADA EN EL CBU
    ''' </summary>
    Private _Cctacl2 As String

    ''' <summary>
    ''' cimporte2 N (18 caracteres)  IMPORTE A DEBITAR de lado izq con 0 incluidas 2 decimales
    ''' </summary>
    Private _Cimporte2 As String

    ''' <summary>
    ''' cfechavto2 N (8) ANOMESDIA
    ''' </summary>
    Private _Cfechavto2 As String

    ''' <summary>
    ''' cestado2 C (1) Siempre vacio segun banco
    ''' </summary>
    Private _Cestado2 As String

    ''' <summary>
    ''' cdescrech2 C (6)  Siempre vacio segun banco ....(salvo error dejar vacio )
    ''' </summary>
    Private _Cdescrech2 As String

    ''' <summary>
    ''' cconcdeb2 N (15) NUMERO DE FACTURA
    ''' </summary>
    Private _Cconcdeb2NroFactura As String

    ''' <summary>
    ''' cfiller N (180) blanco iI
    ''' </summary>
    Private _CFiller As String

    ''' <summary>
    ''' ptiporeg3  N (3) Fijo (045)
    ''' </summary>
    Private _Ptiporeg3 As String

    ''' <summary>
    ''' ptotdeb3 N (18) Suma de importes  de debito en pesos
    ''' </summary>
    Private _Ptotdeb3 As String

    ''' <summary>
    ''' pcantregd3 N (13) Cantidad de registros de DEBITO o sea cuenta del archivo
    ''' </summary>
    Private _Pcantregd3 As String

    ''' <summary>
    ''' Ptotdebdba3 N (18)  importe =0
    ''' </summary>
    Private _ptotdebbna3 As String

    ''' <summary>
    ''' Pcantregbna3 N (13) cantidad de registro de bna =0
    ''' </summary>
    Private _Pcantregbna3 As String

    ''' <summary>
    ''' "N (073)Blancos"
    ''' </summary>
    Private _PFiller As String


#Region "Properties"
    Public Property EtipoRegistro As String
        Get
            Return _EtipoRegistro
        End Get
        Set(value As String)
            _EtipoRegistro = value
        End Set
    End Property
    Public Property Ecasa1 As String
        Get
            Return _Ecasa1
        End Get
        Set(value As String)
            _Ecasa1 = value
        End Set
    End Property
    Public Property Eproducto1 As String
        Get
            Return _Eproducto1
        End Get
        Set(value As String)
            _Eproducto1 = value
        End Set
    End Property
    Public Property Ecuenta1 As String
        Get
            Return _Ecuenta1
        End Get
        Set(value As String)
            _Ecuenta1 = value
        End Set
    End Property
    Public Property Emoneda As String
        Get
            Return _Emoneda
        End Get
        Set(value As String)
            _Emoneda = value
        End Set
    End Property
    Public Property Eid1 As String
        Get
            Return _Eid1
        End Get
        Set(value As String)
            _Eid1 = value
        End Set
    End Property
    Public Property Esec1 As String
        Get
            Return _Esec1
        End Get
        Set(value As String)
            _Esec1 = value
        End Set
    End Property
    Public Property Efechatop1 As String
        Get
            Return _Efechatop1
        End Get
        Set(value As String)
            _Efechatop1 = value
        End Set
    End Property
    Public Property Ebna1 As String
        Get
            Return _Ebna1
        End Get
        Set(value As String)
            _Ebna1 = value
        End Set
    End Property
    Public Property EFiller As String
        Get
            Return _EFiller
        End Get
        Set(value As String)
            _EFiller = value
        End Set
    End Property
    Public Property Ctiporeg2 As String
        Get
            Return _Ctiporeg2
        End Get
        Set(value As String)
            _Ctiporeg2 = value
        End Set
    End Property
    ''' <summary>
    ''' The stored value is not derived from a CBU here. Cutting the sub-account, system digit and
    ''' account number out of the CBU happens before assignment.
    ''' </summary>
    Public Property Csubctacl2 As String
        Get
            Return _Csubctacl2
        End Get
        Set(value As String)
            _Csubctacl2 = value
        End Set
    End Property
    Public Property Csistctacl2 As String
        Get
            Return _Csistctacl2
        End Get
        Set(value As String)
            _Csistctacl2 = value
        End Set
    End Property
    Public Property Cctacl2 As String
        Get
            Return _Cctacl2
        End Get
        Set(value As String)
            _Cctacl2 = value
        End Set
    End Property
    ''' <summary>
    ''' The amount is stored as given. Per the field comment it must already be 18 digits, padded
    ''' with "0" and including 2 decimals without a separator.
    ''' </summary>
    Public Property Cimporte2 As String
        Get
            Return _Cimporte2
        End Get
        Set(value As String)
            _Cimporte2 = value
        End Set
    End Property
    Public Property Cfechavto2 As String
        Get
            Return _Cfechavto2
        End Get
        Set(value As String)
            _Cfechavto2 = value
        End Set
    End Property
    Public Property Cestado2 As String
        Get
            Return _Cestado2
        End Get
        Set(value As String)
            _Cestado2 = value
        End Set
    End Property
    Public Property Cdescrech2 As String
        Get
            Return _Cdescrech2
        End Get
        Set(value As String)
            _Cdescrech2 = value
        End Set
    End Property
    Public Property Cconcdeb2NroFactura As String
        Get
            Return _Cconcdeb2NroFactura
        End Get
        Set(value As String)
            _Cconcdeb2NroFactura = value
        End Set
    End Property
    Public Property CFiller As String
        Get
            Return _CFiller
        End Get
        Set(value As String)
            _CFiller = value
        End Set
    End Property
    Public Property Ptiporeg3 As String
        Get
            Return _Ptiporeg3
        End Get
        Set(value As String)
            _Ptiporeg3 = value
        End Set
    End Property
    ''' <summary>
    ''' The trailer total is stored as given. It must equal the sum of the detail amounts, in the
    ''' same digit form.
    ''' </summary>
    Public Property Ptotdeb3 As String
        Get
            Return _Ptotdeb3
        End Get
        Set(value As String)
            _Ptotdeb3 = value
        End Set
    End Property
    ''' <summary>
    ''' This count is stored as given. It must match the number of detail records written.
    ''' </summary>
    Public Property Pcantregd3 As String
        Get
            Return _Pcantregd3
        End Get
        Set(value As String)
            _Pcantregd3 = value
        End Set
    End Property
    Public Property ptotdebbna3 As String
        Get
            Return _ptotdebbna3
        End Get
        Set(value As String)
            _ptotdebbna3 = value
        End Set
    End Property
    Public Property Pcantregbna3 As String
        Get
            Return _Pcantregbna3
        End Get
        Set(value As String)
            _Pcantregbna3 = value
        End Set
    End Property
    Public Property PFiller As String
        Get
            Return _PFiller
        End Get
        Set(value As String)
            _PFiller = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Every field starts as "". Fixed codes such as the record types and every filler must be
    ''' assigned before output, since none is set here.
    ''' </summary>
    Public Sub New()
        EtipoRegistro = ""
        Ecasa1 = ""
        Eproducto1 = ""
        Ecuenta1 = ""
        Emoneda = ""
        Eid1 = ""
        Esec1 = ""
        Efechatop1 = ""
        Ebna1 = ""
        EFiller = ""

        Ctiporeg2 = ""
        Csubctacl2 = ""
        Csistctacl2 = ""
        Cctacl2 = ""
        Cimporte2 = ""
        Cfechavto2 = ""
        Cestado2 = ""
        Cdescrech2 = ""
        Cconcdeb2NroFactura = ""
        CFiller = ""

        Ptiporeg3 = ""
        Ptotdeb3 = ""
        Pcantregd3 = ""
        ptotdebbna3 = ""
        Pcantregbna3 = ""
        PFiller = ""
    End Sub

End Class
