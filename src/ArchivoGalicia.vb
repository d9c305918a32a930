''' <summary>
''' Holds one bank exchange file's fields as strings, split into header (H), detail (D) and trailer
''' (T) groups. Positions in the field comments are 1-based and inclusive, so "(2 a 4)" is three
''' characters wide. Every field is a String so padding and leading zeros reach the file unchanged.
''' Header and trailer share the same nine-field layout over positions 1 to 79. D22 to D25 have no
''' initial value, so they hold Nothing until assigned, while all other fields start as "".
''' </summary>
Public Class ArchivoGalicia
    Inherits ArchivoBanco

    ' [H1] Campo 1 - Registro Header (1 a 1)
    '-----------------------------------
    Property H1TipoRegistro As String = ""

    ' [H2] Campo 2 - Nro de Presentación (2 a 4)
    '-----------------------------------
    Property H2NroPresentacion As String = ""

    ' [H3] Campo 3 - Servicio (5 a 6)
    '-----------------------------------        
    Property H3Servicio As String = ""

    ' [H4] Campo 4 - Fecha de Generación (7 a 14)
    '-----------------------------------
    Property H4FechaGeneracion As String = ""

    ' [H5] Campo 5 - Identificacion de Archivo (15 a 18)
    '-----------------------------------
    Property H5IdentificacionArchivo As String = ""

    ' [H6] Campo 6 - Origen (19 a 26)
    '-----------------------------------
    Property H6Origen As String = ""

    ' [H7] Campo 7 - Importe Total (27 a 35)
    '-----------------------------------
    Property H7ImporteTotal As String = ""

    ' [H8] Campo 8 - Cantidad de Registros (36 a 43)
    '-----------------------------------
    Property H8CantidadRegistros As String = ""

    ' [H9] Campo 9 - Libre (44 a 79) 
    '-----------------------------------
    Property H9Libre As String = ""

    '===================================      
    ' DETALLE
    '===================================

    ' [D01] Campo 1 - Tipo de Registro (1 a 1)
    '-----------------------------------
    Property D01TipoRegistro As String = ""

    ' [D02] Campo 2 - Identificación de Cliente (2 a 12)
    '-----------------------------------
    Property D02IdentificacionCliente_DNICUIT As String = ""

    ' [D03] Campo 3 - CBU (13 a 34)
    '-----------------------------------
    Property D03cbu As String = ""

    ' [D04] Campo 4 - Referencia Univoca - IDFACTURA (35 a 57)
    '-----------------------------------
    Property D04ReferenciaUnivoca_IDFACTURA As String = ""

    ' [D05] Campo 5 - Fecha del Primer Vencimiento (58 a 65)
    '-----------------------------------
    Property D05FechaPrimerVto As String = ""

    ' [D06] Campo 6 - Importe a Débitar (66 a 76)
    '-----------------------------------
    Property D06ImportePrimerVto As String = ""

    ' [D07] Campo 7 - Fecha del Segundo Vencimiento (77 a 84)
    '-----------------------------------
    Property D07FechaSegundoVto As String = ""

    ' [D08] Campo 8 - Importe a Débitar (85 a 95)
    '-----------------------------------
    Property D08ImporteSegundoVto As String = ""

    ' [D09] Campo 9 - Fecha del Tercer Vencimiento (96 a 103)
    '-----------------------------------
    Property D09FechaTercerVto As String = ""

    ' [D10] Campo 10 - Importe a Débitar (104 a 114)
    '-----------------------------------
    Property D10ImporteTercerVto As String = ""

    ' [D11] Campo 11 - Moneda (115 a 115)
    '-----------------------------------
    Property D11MonedaFactura As String = ""

    ' [D12] Campo 12 - Motivo de Rechazo (116 a 117)
    '-----------------------------------
    Property D12MotivoRechazo As String = ""

    ' [D13] Campo 13 - Tipo Doc (118 a 121)
    '-----------------------------------
    Property D13TipoDoc As String = ""

    ' [D14] Campo 14 - Nro Doc (122 a 132)
    '-----------------------------------
    Property D14NroDoc As String = ""

    ' [D15] Campo 15 - Nueva ID Cliente (133 a 143)
    '-----------------------------------
    Property D15NuevaIDCliente As String = ""

    ' [D16] Campo 16 - Nueva Cbu (144 a 165)
    '-----------------------------------
    Property D16NuevaCbu As String = ""

    ' [D17] Campo 17 - Importe Mínimo (166 a 176)
    '-----------------------------------
    Property D17ImporteMinimo As String = ""

    ' [D18] Campo 18 - Fecha del Próximo Vencimiento (177 a 184)
    '-----------------------------------
    Property D18FechaProximoVto As String = ""

    ' [D19] Campo 19 - Identificación del Cliente Cuenta Anterior (185 a 195)
    '-----------------------------------
    Property D19IdentificacionCuentaAnterior As String = ""

    ' [D20] Campo 20 - Mensaje a ser Impreso en Atm (196 a 255)
    '-----------------------------------
    Property D20MensajeAtm As String = ""

    ' [D21] Campo 21 - Concepto de Factura (256 a 276)
    '-----------------------------------
    Property D21ConceptoFactura As String = ""

    ' [D22] Campo 22 - Fecha de Cobro (277 a 284)
    '-----------------------------------
    Property D22FechaCobro As String

    ' [D23] Campo 23 - Importe Cobrado (285 a 302)
    '-----------------------------------
    Property D23ImporteCobrado As String

    ' [D24] Campo 24 - Fecha de Acreditamiento (303 a 311)
    '-----------------------------------
    Property D24FecahAcreditamiento As String

    ' [D25] Campo 25 - Libre (312 a 362)
    '-----------------------------------
    Property D25Libre As String

    ' [T1] Campo 1 - Registro Trailer (1 a 1)
    '-----------------------------------
    Property T1TipoRegistro As String = ""

    ' [T2] Campo 2 - Nro de Presentación (2 a 4)
    '-----------------------------------
    Property T2NroPresentacion As String = ""

    ' [T3] Campo 3 - Servicio (5 a 6)
    '-----------------------------------        
    Property T3Servicio As String = ""

    ' [T4] Campo 4 - Fecha de Generación (7 a 14)
    '-----------------------------------
    Property T4FechaGeneracion As String = ""

    ' [T5] Campo 5 - Identificacion de Archivo (15 a 18)
    '-----------------------------------
    Property T5IdentificacionArchivo As String = ""

    ' [T6] Campo 6 - Origen (19 a 26)
    '-----------------------------------
    Property T6Origen As String = ""

    ' [T7] Campo 7 - Importe Total (27 a 35)
    '-----------------------------------
    Property T7ImporteTotal As String = ""

    ' [T8] Campo 8 - Cantidad de Registros (36 a 43)
    '-----------------------------------
    Property T8CantidadRegistros As String = ""

    ' [T9] Campo 9 - Libre (44 a 79) 
    '-----------------------------------
    Property T9Libre As String = ""

    '==============================================
    '   FUNCIONES &  PROCEDIMIENTOS
    '==============================================

    Public Shared Function GetTipoDocumentoCodigo(tipo As String) As String

        ' Matches the exact label text, dots included, so "DNI" or "D.N.I" without the final dot
        ' match no case and fall to Case Else. Every result is four characters, the width of
        ' D13TipoDoc (118 a 121).
        Select Case tipo
            Case "C.U.I.L."
                Return "0086"
            Case "D.N.I."
                Return "0096"
            Case "L.E."
                Return "0089"
            Case "L.C."
                Return "0090"
            Case "Pasaporte"
                Return "0094"
            ' Any label not listed, including "" or Nothing, gets the D.N.I. code "0096". So the
            ' function never returns an empty code, but an unknown type looks the same in the file
            ' as a D.N.I. Add any new document type as its own Case, or it will silently go out as
            ' a D.N.I.
            Case Else
                Return "0096"
        End Select

    End Function

End Class
