' Holds record layouts nested in ClsConvenios: a detail record and a closing record for a
' fixed-width card debit file, plus a typed holder for direct-debit rows. Every fixed-width field
' is a String preset at construction by FuncUtiles.CerosAIzq with its width, or by a literal, so
' the layout rests on those widths. The enum sits beside them as a category list.
Option Explicit On
Imports modEntities
Imports modFunciones

Partial Public Class ClsConvenios
    Inherits ClsMain

    ''' <summary>
    ''' With no explicit values, the members are numbered 0 to 4 in declaration order, so reordering
    ''' them changes any stored integer value.
    ''' </summary>
    Public Enum CategoriaNBCH
        ACTIVO_PR
        ACTIVO_AP
        PASIVO
        SC
        ACTIVO_PP
    End Enum

    Public Class LineArchTarjetaCreditoNBCH

        ''' <summary>
        ''' 0 - 12 Número de comercio
        ''' </summary>
        Public Property NumrComrc As String = FuncUtiles.CerosAIzq("0", 13, "0", True)
        ''' <summary>
        ''' 13 - 13 Tipo de registro
        ''' </summary>
        Public Property TipoRegst As String = "2"

        ''' <summary>
        ''' Following the 0-12 and 13-13 positions above, this 16-wide field falls at positions 14
        ''' to 29.
        ''' </summary>
        Public Property NumrTarjt As String = FuncUtiles.CerosAIzq("0", 16, "0", True)

        Public Property NumrRefrn As String = FuncUtiles.CerosAIzq("0", 12, "0", True)


        Public Property CuotActiv As String = FuncUtiles.CerosAIzq("0", 3, "0", True)


        Public Property CantCuots As String = FuncUtiles.CerosAIzq("0", 3, "0", True)


        Public Property FrecDebtc As String = "00"

        ''' <summary>
        ''' The amount is split into two fields: 9 characters for the whole part and 2 for the
        ''' decimals.
        ''' </summary>
        Public Property ImprEntrs As String = FuncUtiles.CerosAIzq("0", 9, "0", True)

        Public Property ImprDecml As String = FuncUtiles.CerosAIzq("0", 2, "0", True)


        Public Property PerdDebtc As String = FuncUtiles.CerosAIzq(" ", 5, " ", True)


        Public Property Tipomoned As String = "1"

        Public Property MarcForzd As String = "@@@"

        ''' <summary>
        ''' The widths in this record add up to 85 (13+1+16+12+3+3+2+9+2+5+1+3+15), so growing any
        ''' field without shrinking this filler changes the line length.
        ''' </summary>
        Public Property Filler As String = FuncUtiles.CerosAIzq(" ", 15, " ", True)

    End Class

    Public Class FooterArchTarjetaCreditoNBCH

        ''' <summary>
        ''' 0 - 12 Número de comercio
        ''' </summary>
        Public Property NumrComrc As String = FuncUtiles.CerosAIzq("0", 13, "0", True)
        ''' <summary>
        ''' 13 - 13 Tipo de registro
        ''' </summary>
        Public Property TipoRegst As String = "9"

        Public Property FechPresn As String = FuncUtiles.CerosAIzq("0", 6, "0", True)


        Public Property CantRegst As String = FuncUtiles.CerosAIzq("0", 7, "0", True)


        ''' <summary>
        ''' The closing total gets 13 whole-part characters, against 9 in each detail record.
        ''' </summary>
        Public Property ImprEntrs As String = FuncUtiles.CerosAIzq("0", 13, "0", True)

        Public Property ImprDecml As String = FuncUtiles.CerosAIzq("0", 2, "0", True)


        Public Property TipoDebit As String = "000"

        ''' <summary>
        ''' The widths in this record also add up to 85 (13+1+6+7+13+2+3+40), the same as the detail
        ''' record.
        ''' </summary>
        Public Property Filler As String = FuncUtiles.CerosAIzq(" ", 40, " ", True)

    End Class


    ''' <summary>
    ''' Datos para débitos directos Columbia
    ''' </summary>
    Public Class LineArchDebitoDirectoColumbia

        Public Property IdOperacion As String = ""
        Public Property Apellido As String = ""
        Public Property Nombre As String = ""
        Public Property Documento As String = ""
        Public Property CBU As String = ""
        ''' <summary>
        ''' Unlike the fixed-width records, this class keeps typed values. FechaImpacto has no
        ''' initializer, so it starts at the Date default.
        ''' </summary>
        Public Property Importe As Decimal = 0
        Public Property FechaImpacto As Date
        Public Property Concepto As String = ""
        Public Property Ciudad As String = ""
        Public Property IdSecundario As String = ""
        Public Property Entidad As String = ""
    End Class


End Class
