' Defines the record layouts for bank and credit-card debit exchanges as classes nested in
' ClsConvenios. Each layout is a set of string or numeric properties with defaults. Most string
' defaults come from CerosAIzq with a width argument, or from PadRight on an empty string. A new
' object therefore already holds a set-length value in each padded field, and callers overwrite
' only the fields they need. None of the setters or initializers check length, so an assigned
' value keeps whatever length the caller gives it.
Imports System.Data.SqlClient
Imports modEntities.modEntidad
Imports modFunciones.FuncControles
Imports modFunciones.FuncFechas
Imports Telerik.WinControls.UI

Partial Public Class ClsConvenios
    Inherits modEntities.ClsMain

    'ArchivoBcoCtes
    'NBCH
    'NBCH Domiciliacion

#Region "Clase Banco - BcoCtes"
    Partial Public Class ArchivoBcoCtes

        ''' <summary>
        ''' Plain pass-through property over _CBU1. No setter in this class trims, pads or checks
        ''' its value, so padding depends on whoever assigns it.
        ''' </summary>
        Public Property CBU1 As String
            Get
                Return _CBU1
            End Get
            Set(value As String)
                _CBU1 = value
            End Set
        End Property

        ''' <summary>
        ''' FillerCBU sits between CBU1 and CBU2. The constructor gives the three pieces widths 3, 3
        ''' and 14, with CBU1 starting as the literal "094".
        ''' </summary>
        Public Property FillerCBU As String
            Get
                Return _FillerCBU
            End Get
            Set(value As String)
                _FillerCBU = value
            End Set
        End Property

        Public Property CBU2 As String
            Get
                Return _CBU2
            End Get
            Set(value As String)
                _CBU2 = value
            End Set
        End Property

        Public Property Cliente As String
            Get
                Return _Cliente
            End Get
            Set(value As String)
                _Cliente = value
            End Set
        End Property

        Public Property Vto_Debito_Orig As String
            Get
                Return _Vto_Debito_Orig
            End Get
            Set(value As String)
                _Vto_Debito_Orig = value
            End Set
        End Property

        Public Property Ref_Debito As String
            Get
                Return _Ref_Debito
            End Get
            Set(value As String)
                _Ref_Debito = value
            End Set
        End Property

        ''' <summary>
        ''' Importe is kept as text, not a number, so any decimal places or padding must already be
        ''' in the string. The constructor default uses width 10.
        ''' </summary>
        Public Property Importe As String
            Get
                Return _Importe
            End Get
            Set(value As String)
                _Importe = value
            End Set
        End Property

        Public Property Moneda As String
            Get
                Return _Moneda
            End Get
            Set(value As String)
                _Moneda = value
            End Set
        End Property

        ''' <summary>
        ''' FVenci2/Importe2 and FVenci3/Importe3 each pair a date with an amount. They default to
        ''' widths 8 and 10, like Vto_Debito_Orig and Importe.
        ''' </summary>
        Public Property FVenci2 As String
            Get
                Return _FVenci2
            End Get
            Set(value As String)
                _FVenci2 = value
            End Set
        End Property

        Public Property Importe2 As String
            Get
                Return _Importe2
            End Get
            Set(value As String)
                _Importe2 = value
            End Set
        End Property

        Public Property FVenci3 As String
            Get
                Return _FVenci3
            End Get
            Set(value As String)
                _FVenci3 = value
            End Set
        End Property

        Public Property Importe3 As String
            Get
                Return _Importe3
            End Get
            Set(value As String)
                _Importe3 = value
            End Set
        End Property

        Public Property Iden_Pag_Nuv As String
            Get
                Return _Iden_Pag_Nuv
            End Get
            Set(value As String)
                _Iden_Pag_Nuv = value
            End Set
        End Property

        ''' <summary>
        ''' Cod_Rechazo starts as three spaces rather than digits, so a blank value here is the
        ''' default state, not missing data.
        ''' </summary>
        Public Property Cod_Rechazo As String
            Get
                Return _Cod_Rechazo
            End Get
            Set(value As String)
                _Cod_Rechazo = value
            End Set
        End Property

        Public Property Orden As String
            Get
                Return _Orden
            End Get
            Set(value As String)
                _Orden = value
            End Set
        End Property

        Public Property Movim As String
            Get
                Return _Movim
            End Get
            Set(value As String)
                _Movim = value
            End Set
        End Property

        ''' <summary>
        ''' Fillter starts as 54 spaces. Changing that width changes the combined length of all
        ''' field values.
        ''' </summary>
        Public Property Fillter As String
            Get
                Return _Fillter
            End Get
            Set(value As String)
                _Fillter = value
            End Set
        End Property

        ''' <summary>
        ''' Tipo_NovedadT defaults to "T" while the constructor sets Tipo_NovedadD to "D", so one
        ''' object carries both marker values.
        ''' </summary>
        Public Property Tipo_NovedadT As String
            Get
                Return _Tipo_NovedadT
            End Get
            Set(value As String)
                _Tipo_NovedadT = value
            End Set
        End Property

        ''' <summary>
        ''' Sets every default in one place. A caller that creates the object and sets only Cliente,
        ''' Importe and the CBU parts still has a value in every other field.
        ''' </summary>
        Public Sub New()
            Tipo_NovedadD = "D"
            CUIT_Emp_Orig = "20000000001"
            Sector = "001"
            Prestacion = "SERVEJEMPL"
            ' Numeric-looking fields get their default from CerosAIzq, with "0" as the first and
            ' third arguments and the width second, e.g. 8 for dates and 10 for amounts.
            FVencimiento = modFunciones.FuncUtiles.CerosAIzq("0", 8, "0", True)
            CBU1 = "094"
            FillerCBU = modFunciones.FuncUtiles.CerosAIzq("0", 3, "0", True)
            CBU2 = modFunciones.FuncUtiles.CerosAIzq("0", 14, "0", True)
            ' "".PadRight(22) yields exactly 22 spaces. It is used for text fields such as Cliente
            ' and Iden_Pag_Nuv.
            Cliente = "".PadRight(22)
            Vto_Debito_Orig = modFunciones.FuncUtiles.CerosAIzq("0", 8, "0", True)
            Ref_Debito = "SERVICIOEJEMPLO"
            Importe = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
            Moneda = "80"
            FVenci2 = modFunciones.FuncUtiles.CerosAIzq("0", 8, "0", True)
            Importe2 = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
            FVenci3 = modFunciones.FuncUtiles.CerosAIzq("0", 8, "0", True)
            Importe3 = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
            Iden_Pag_Nuv = "".PadRight(22)
            Cod_Rechazo = "".PadRight(3)
            Orden = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
            Movim = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
            Fillter = "".PadRight(54)
            Tipo_NovedadT = "T"
        End Sub
    End Class
#End Region

#Region "Clase Banco - NBCH"
    ''' <summary>
    ''' Unlike ArchivoBcoCtes, defaults here come from property initializers. These run each time an
    ''' instance is created, so every new object starts from the same values.
    ''' </summary>
    Public Class ArchivoNBCH
        Public Property Convenio As String = "000081"
        Public Property Producto As String = "RC"
        Public Property Tipo_Cta_Des As String = "AC"
        Public Property Suc_Des As String = modFunciones.FuncUtiles.CerosAIzq("0", 5, "0", True)
        Public Property Cta_Des As String = modFunciones.FuncUtiles.CerosAIzq("0", 11, "0", True)
        Public Property Forma_Rec As String = "AP"
        Public Property Tipo_Rec As String = "000313"
        Public Property NPoliza As String = modFunciones.FuncUtiles.CerosAIzq("0", 7, "0", True)
        Public Property Periodo As String = modFunciones.FuncUtiles.CerosAIzq("0", 6, "0", True)
        Public Property Moneda As String = "001"
        Public Property NDoc As String = modFunciones.FuncUtiles.CerosAIzq("0", 15, "0", True)
        ''' <summary>
        ''' Both movement types are stored on the same object, "001" in Tipo_Mov_D and "999" in
        ''' Tipo_Mov_T.
        ''' </summary>
        Public Property Tipo_Mov_D As String = "001"
        Public Property Tipo_Mov_T As String = "999"
        ''' <summary>
        ''' Importe here uses width 15, wider than the width 10 used for amounts in ArchivoBcoCtes.
        ''' An amount formatted for one class therefore does not match the length of the other's
        ''' default.
        ''' </summary>
        Public Property Importe As String = modFunciones.FuncUtiles.CerosAIzq("0", 15, "0", True)
    End Class
#End Region

#Region "CLASE Banco - NBCH - DOMICILIACION"
    ''' <summary>
    ''' Defaults mix fixed literals (CodReg "1", NroArchivo "01", TipoDoc "96", Accion "A") with
    ''' zero-padded and space-padded placeholders. No property's value depends on another's.
    ''' </summary>
    Public Class ArchivoNBCHDD
        Public Property CodReg As String = "1"
        Public Property CuitEmpresa As String = modFunciones.FuncUtiles.CerosAIzq("0", 11, "0", True)
        Public Property NombreEmpresa As String = "".PadRight(16)
        Public Property Periodo As String = modFunciones.FuncUtiles.CerosAIzq("0", 6, "0", True)
        Public Property NroArchivo As String = "01"
        ''' <summary>
        ''' NumReg defaults to width 6 and nothing in this class changes it, so any count must be
        ''' assigned by the code that fills the object.
        ''' </summary>
        Public Property NumReg As String = modFunciones.FuncUtiles.CerosAIzq("0", 6, "0", True)

        ''' <summary>
        ''' Text fields use space padding of 10 and 30. Identifiers such as CBU and IdCliente use
        ''' width 22 from CerosAIzq.
        ''' </summary>
        Public Property NombreServicio As String = "".PadRight(10)
        Public Property CodigServicio As String = modFunciones.FuncUtiles.CerosAIzq("0", 15, "0", True)
        Public Property TipoDoc As String = "96"
        Public Property NroDoc As String = modFunciones.FuncUtiles.CerosAIzq("0", 15, "0", True)
        Public Property Cuil As String = modFunciones.FuncUtiles.CerosAIzq("0", 11, "0", True)
        Public Property NombreCliente As String = "".PadRight(30)
        Public Property CBU As String = modFunciones.FuncUtiles.CerosAIzq("0", 22, "0", True)
        Public Property IdCliente As String = modFunciones.FuncUtiles.CerosAIzq("0", 22, "0", True)
        Public Property Accion As String = "A"
        Public Property RefDebito As String = modFunciones.FuncUtiles.CerosAIzq("0", 15, "0", True)
        Public Property Fecha1Vto As String = modFunciones.FuncUtiles.CerosAIzq("0", 8, "0", True)
        Public Property Imp1Vto As String = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
        Public Property Fecha2Vto As String = modFunciones.FuncUtiles.CerosAIzq("0", 8, "0", True)
        Public Property Imp2Vto As String = modFunciones.FuncUtiles.CerosAIzq("0", 10, "0", True)
    End Class
#End Region

#Region "CLASE Banco - Tarjeta de Credito"
    ''' <summary>
    ''' The only class here with typed numeric properties and no initializers. The Integer
    ''' properties start at 0 and the String ones at Nothing, so reading Nro_Tarjeta or Dni before
    ''' setting them gives Nothing rather than an empty string.
    ''' </summary>
    Public Class ArchTarjCredito
        Public Property Dato_Opcional As Integer
        Public Property Dato_Opcional_2 As Integer
        Public Property ID_User As Integer
        Public Property Nro_Tarjeta As String
        ''' <summary>
        ''' Importe is Decimal, so amounts keep their fraction here, unlike the string amounts in
        ''' the other layouts.
        ''' </summary>
        Public Property Importe As Decimal
        Public Property Dni As String
    End Class
#End Region

#Region "Clase Banco - Tarjetas de Credito CABAL"
    ''' <summary>
    ''' Every property except NroComercio starts as an empty string, so unset fields contribute no
    ''' characters when values are joined.
    ''' </summary>
    Public Class ArchivoCABAL

#Region "Properties"
        Public Property IdentificacionSocio As String = ""
        Public Property NroTarjeta As String = ""
        Public Property ImporteDebito As String = ""
        Public Property Filler1 As String = ""
        Public Property ResumenUsuario As String = ""
        Public Property FechaPresentacion As String = ""
        Public Property Filler2 As String = ""
        ''' <summary>
        ''' The initializer reads cfg_Configuracion.Param_NRO_COMERCIO_CONVENIO each time an
        ''' instance is constructed. A later change to that setting affects only objects created
        ''' after it.
        ''' </summary>
        Public Property NroComercio As String = modEntities.cfg_Configuracion.Param_NRO_COMERCIO_CONVENIO
        Public Property CodMoneda As String = ""
        Public Property Filler3 As String = ""
        Public Property NroCupon As String = ""
        Public Property Filler4 As String = ""
        Public Property CodOperacion As String = ""
        Public Property IdentificacionSocio2 As String = ""
        Public Property ImporteDebito2 As String = ""
        Public Property Libre As String = ""
#End Region


    End Class
#End Region

#Region "Cabecera Archivo NBCH Tarjeta de Credito"
    ''' <summary>
    ''' CerosAIzq is called with " " instead of "0" for Denom, Filler1 and Filler2, giving
    ''' space-based defaults of widths 20, 2 and 40. NumrComrc and FechPresn use "0" with widths 13
    ''' and 6.
    ''' </summary>
    Public Class HeaderArchTarjetaCreditoNBCH
        Public Property NumrComrc As String = modFunciones.FuncUtiles.CerosAIzq("0", 13, "0", True)
        Public Property TipoRegst As String = "1"
        Public Property FechPresn As String = modFunciones.FuncUtiles.CerosAIzq("0", 6, "0", True)
        Public Property Denom As String = modFunciones.FuncUtiles.CerosAIzq(" ", 20, " ", True)
        Public Property Filler1 As String = modFunciones.FuncUtiles.CerosAIzq(" ", 2, " ", True)
        ''' <summary>
        ''' TipoDebit is the literal "000" rather than a CerosAIzq result, and TipoRegst is "1";
        ''' neither depends on configuration.
        ''' </summary>
        Public Property TipoDebit As String = "000"
        Public Property Filler2 As String = modFunciones.FuncUtiles.CerosAIzq(" ", 40, " ", True)
    End Class
#End Region
End Class
