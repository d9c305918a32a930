' Builds the fields of fixed-width records as strings: a detail record marked "D" and a totals
' record marked "T". Callers assign the raw inputs (dates, decimal amounts, identifiers and
' counts) and then read the string properties. Setters store identifiers and counts already
' formatted, while dates, amounts and the company CUIT are re-derived on every read. Fixed values
' such as "000", "80" and the filler blocks come from constants or calls with empty input.
Imports modEntities
Imports modFunciones

Public Class ArchivoSuperville
    ''' <summary>
    ''' Left at Nothing, this is DateTime.MinValue, so fechaPresentacion and fechaProceso would be
    ''' built from day 1, month 1 and year 1.
    ''' </summary>
    Public Property fechaPresentacionDate As DateTime = Nothing
    Public ReadOnly Property fechaPresentacion As String
        Get
            Dim dia = FuncUtiles.CerosAIzq(fechaPresentacionDate.Day, 2, "0", True)
            Dim dosPuntos1 = ""
            Dim mes = FuncUtiles.CerosAIzq(fechaPresentacionDate.Month, 2, "0", True)
            Dim dosPuntos2 = ""
            Dim año = FuncUtiles.CerosAIzq(fechaPresentacionDate.Year, 4, "0", True)
            ' Day, month and year go through CerosAIzq with widths 2, 2 and 4 and fill "0". The
            ' separators are empty, so pieces 05, 03 and 2024 join as 05032024.
            Return dia & dosPuntos1 & mes & dosPuntos2 & año
        End Get
    End Property
    Public ReadOnly Property tipoNovedadDetalle As String
        Get
            Return "D"
        End Get
    End Property
    Public ReadOnly Property cuitEmpresa As String
        Get
            ' The company is read from the session singleton on every get, so the value follows
            ' whichever company is current. Hyphens and spaces are removed before the width-11
            ' call, and a null cuit throws on Replace.
            Dim linea = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Empresa.cuit.Replace("-", "").Replace(" ", ""), 11, "0", True)
            Return linea
        End Get
    End Property
    Public ReadOnly Property sectorYprestacion As String
        Get
            Dim CamposFijosSector = "001"
            Dim Sigla As String = FuncUtiles.CerosAIzq("CUOTA", 10, " ", False)
            ' The result is "001" followed by "CUOTA" formatted at width 10 with space fill and
            ' False as the last argument.
            Dim linea = CamposFijosSector & Sigla
            Return linea
        End Get
    End Property
    Public Property FechaVtoDate As DateTime = Nothing
    Public ReadOnly Property fechaVto As String
        Get
            Dim dia = FuncUtiles.CerosAIzq(FechaVtoDate.Day, 2, "0", True)
            Dim dosPuntos1 = ""
            Dim mes = FuncUtiles.CerosAIzq(FechaVtoDate.Month, 2, "0", True)
            Dim dosPuntos2 = ""
            ' Unlike fechaPresentacion, the year is appended as the Integer's own digits without
            ' CerosAIzq, so it is four characters only for years 1000 to 9999.
            Dim año = FechaVtoDate.Year
            Return dia & dosPuntos1 & mes & dosPuntos2 & año
        End Get
    End Property
    Public Property cbuBloque1 As String = ""
    Public ReadOnly Property camposFijos As String ' es siempre 000
        Get
            Return "000"
        End Get
    End Property
    Public Property cbuBloque2 As String = ""
    Private _identificadorCliente_EntidadID As String
    Public Property identificadorCliente_EntidadID As String
        Set(value As String)
            ' Commas and spaces are removed before the width-22, space-filled call, and the result
            ' is upper-cased. A Nothing value throws on Replace.
            value = FuncUtiles.CerosAIzq(value.Replace(",", "").Replace(" ", ""), 22, " ", False).ToUpper
            _identificadorCliente_EntidadID = value
        End Set
        Get
            Return _identificadorCliente_EntidadID
        End Get
    End Property
    Public ReadOnly Property vtoDebitoOriginal As String
        Get
            Return "00000000"
        End Get
    End Property
    Private _referenciaDebito_FacturaId As String
    Public Property referenciaDebito_FacturaId As String
        Set(value As String)
            ' The value is stored already formatted at width 15 with "0" fill, so the getter
            ' returns the formatted form, not the raw input.
            value = FuncUtiles.CerosAIzq(value, 15, "0", True)
            _referenciaDebito_FacturaId = value
        End Set
        Get
            Return _referenciaDebito_FacturaId
        End Get
    End Property
    Public Property importeDecimal As Decimal = 0D
    Public ReadOnly Property importe As String
        Get
            Dim MultiplicadorPara0as2decimales = 100
            ' The amount is scaled to cents and rounded to a whole number. Math.Round on Decimal
            ' rounds halves to even, so 12.345 gives 1234 and 12.355 gives 1236. A negative amount
            ' keeps its minus sign in CStr's text.
            Dim linea = FuncUtiles.CerosAIzq(CStr(Math.Round(importeDecimal * MultiplicadorPara0as2decimales, 0)).ToString, 10, "0", True)
            Return linea
        End Get
    End Property
    Public ReadOnly Property moneda As String
        Get
            Return "80"
        End Get
    End Property
    Public ReadOnly Property fechaSegundoVto As String
        Get
            ' The second due date is five days after FechaVtoDate and crosses months as needed: 28
            ' Feb 2023 becomes 5 Mar 2023, giving 05, 03 and 2023.
            Dim conPeriodicidad = FechaVtoDate.AddDays(5)
            Dim dia = FuncUtiles.CerosAIzq(conPeriodicidad.Day, 2, "0", True)
            Dim dosPuntos1 = ""
            Dim mes = FuncUtiles.CerosAIzq(conPeriodicidad.Month, 2, "0", True)
            Dim dosPuntos2 = ""
            Dim año = conPeriodicidad.Year
            Return dia & dosPuntos1 & mes & dosPuntos2 & año
        End Get
    End Property
    Public ReadOnly Property importeSegundoVto As String
        Get
            Dim MultiplicadorPara0as2decimales = 100
            Dim linea = FuncUtiles.CerosAIzq(CStr(Math.Round(importeDecimal * MultiplicadorPara0as2decimales, 0)).ToString, 10, "0", True)
            ' This returns importe, so the second-due amount always equals the first.
            Return importe
        End Get
    End Property
    Public ReadOnly Property fechaImporteTercerVto As String
        Get
            ' The third due date and amount come from an empty string formatted at width 18 with
            ' "0" fill.
            Return FuncUtiles.CerosAIzq("", 18, "0", True)
        End Get
    End Property
    Public ReadOnly Property identificadorPagadorNuevo As String
        Get
            Return FuncUtiles.CerosAIzq("", 22, " ", True)
        End Get
    End Property
    Public ReadOnly Property codigoRechazo As String
        Get
            Return FuncUtiles.CerosAIzq("", 3, " ", True)
        End Get
    End Property
    Public ReadOnly Property nroOrden As String
        Get
            Return FuncUtiles.CerosAIzq("", 10, "0", True)
        End Get
    End Property
    Public ReadOnly Property nroMovimiento As String
        Get
            Return FuncUtiles.CerosAIzq("", 10, "0", True)
        End Get
    End Property
    Public ReadOnly Property fillerDetalle As String
        Get
            Return FuncUtiles.CerosAIzq("", 54, " ", True)
        End Get
    End Property


    Public ReadOnly Property totalesTipoNovedad As String
        Get
            Return "T"
        End Get
    End Property
    ' ================================================================================================================================================================
    ' TOTALES
    ' ================================================================================================================================================================
    Private _cantidadRegistrosTotales As String
    Public Property cantidadRegistrosTotales As String
        Set(value As String)
            ' The count arrives as text and is stored after width-10 "0" formatting.
            value = FuncUtiles.CerosAIzq(value, 10, "0", True)
            _cantidadRegistrosTotales = value
        End Set
        Get
            Return _cantidadRegistrosTotales
        End Get
    End Property
    Private _cantidadRegistrosMontearios As String
    Public Property cantidadRegistrosMontearios As String
        Set(value As String)
            value = FuncUtiles.CerosAIzq(value, 7, "0", True)
            _cantidadRegistrosMontearios = value
        End Set
        Get
            Return _cantidadRegistrosMontearios
        End Get
    End Property
    Public ReadOnly Property cantidadRegistrosNoMontearios As String
        Get
            ' This always formats 0 at width 7.
            Return FuncUtiles.CerosAIzq(0, 7, "0", True)
        End Get
    End Property
    Public ReadOnly Property fechaProceso As String
        Get
            ' The processing date is taken from fechaPresentacionDate and built exactly like
            ' fechaPresentacion.
            Dim dia = FuncUtiles.CerosAIzq(fechaPresentacionDate.Day, 2, "0", True)
            Dim dosPuntos1 = ""
            Dim mes = FuncUtiles.CerosAIzq(fechaPresentacionDate.Month, 2, "0", True)
            Dim dosPuntos2 = ""
            Dim año = FuncUtiles.CerosAIzq(fechaPresentacionDate.Year, 4, "0", True)
            Return dia & dosPuntos1 & mes & dosPuntos2 & año
        End Get
    End Property
    Public ReadOnly Property fillerTotal1 As String
        Get
            Return FuncUtiles.CerosAIzq("", 70, " ", True)
        End Get
    End Property
    Public Property sumaImportesRegistrosDecimal As Decimal = 0D
    Public ReadOnly Property sumaImportesRegistros As String
        Get
            ' This uses the same cents scaling and rounding as importe. Nothing in this class
            ' accumulates the detail amounts; the sum is used as assigned.
            Return FuncUtiles.CerosAIzq(CStr(Math.Round(sumaImportesRegistrosDecimal * 100, 0)).ToString, 10, "0", True)
        End Get
    End Property
    Public ReadOnly Property fillerTotal2 As String
        Get
            Return FuncUtiles.CerosAIzq("", 137, " ", True)
        End Get
    End Property

    ''' <summary>
    ''' Assigning "" through the setters stores their formatted blank forms, so those getters do not
    ''' return Nothing. cantidadRegistrosMontearios is not set here and returns Nothing until it is
    ''' assigned.
    ''' </summary>
    Public Sub New()
        identificadorCliente_EntidadID = ""
        referenciaDebito_FacturaId = ""
        cantidadRegistrosTotales = ""
    End Sub

End Class
