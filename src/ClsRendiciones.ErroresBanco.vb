' Translates a rejection code returned by a bank into a readable message for this part of the
' ClsRendiciones partial class. The lookup is a pure, private function with no shared state, so it
' can be called in any order. It covers two code families: R-prefixed codes, and unprefixed
' three-digit numeric codes whose messages describe card debits. Any code it does not recognise
' maps to a single fixed fallback string instead of raising an error.
Imports modEntities

Partial Friend Class ClsRendiciones
    Inherits ClsMain

    ''' <summary>
    ''' Devuelve el mensaje de error segun el codigo de error que envia el banco
    ''' </summary>
    ''' <param name="codigo">Codigo de error</param>
    ''' <returns>String</returns>
    Private Function SeleccionarErrorBcos(ByVal codigo As String) As String
        ' Codes are matched exactly as received, with no trimming, so a value with surrounding
        ' spaces or missing padding drops through to Case Else.
        Select Case codigo
            ' Two-digit R codes carry bank-side rejection reasons; for example, "R10" returns
            ' "Falta de Fondos".
            Case "R02"
                Return "Cta. Cerrada por Orden Judicial"
            Case "R03"
                Return "Cta. Inexistente"
            Case "R04"
                Return "Nro. Cta Inválido-Digito Verif. CBU Incorrecto"
            Case "R07"
                Return "Solicitiud Ent. Originante"
            Case "R08"
                Return "Orden de No Pagar"
            Case "R10"
                Return "Falta de Fondos"
            Case "R13"
                Return "Sucursal Destino Inexistente"
            Case "R14"
                Return "Id Cliente Erroneo"
            Case "R15"
                Return "Baja de Servicio"
            Case "R17"
                Return "Error de Formato"
            Case "R19"
                Return "Importe Erroneo"
            Case "R20"
                Return "Moneda distinta a la cuenta de debito"
            Case "R22"
                Return "Devolucion por Solicitud del Beneficiario"
            Case "R23"
                Return "Sucursal no habilitada"
            Case "R24"
                Return "Transacción Duplicada"
            Case "R25"
                Return "Error en Registro Adicional"
            Case "R26"
                Return "Error por Campo Obligatorio"
            Case "R27"
                Return "Error en Contador de Registro"
            Case "R28"
                Return "Rechazo primer vencimiento"
            Case "R29"
                Return "Reversion ya Efectuada"
            Case "R31"
                Return "Veulta Atras de Camara"
            Case "R75"
                Return "Fecha Invalida"
            Case "R76"
                Return "Error en CUIT o Dig. Verif."
            Case "R77"
                Return "Error en Campo 4 Reg.Individ."
            Case "R78"
                Return "Error en Campo 5 Reg.Individ."
            Case "R79"
                Return "Error en campo 7. Registo Individual (ref. univoca debito)"
            Case "R80"
                Return "Error en campo 3 Reg. Adic. Concepto"
            Case "R87"
                Return "Moneda Invalida"
            Case "R88"
                Return "Error en campo 2 Reg. Individual"
            Case "R89"
                Return "Errores en Adhesion"
            Case "R90"
                Return "Transacc. no corresp. No existe Original"
            Case "R91"
                Return "Cod. Entidad Incompatible con moneda"
            Case "R93"
                Return "Día NO laborable"
            Case "R98"
                Return "Solicitud entidad originante"
            ' These four-character R9xx codes are separate entries from the two-digit R codes, so
            ' "R99" would not match "R999". Their messages describe local mismatches: an invoice
            ' id not found, a CBU different from the one stored for the client, or client data
            ' that does not agree.
            Case "R999"
                Return "Zentanix NO se encontro la factura_id"
            Case "R998"
                Return "CBU No coincide con el que tiene el cliente en la BD"
            Case "R997"
                Return "No Coincide los Datos del Cliente de la Factura con los Datos del Cliente del CBU"

            ' Numeric codes must keep their leading zeros: "008" matches here, but "8" returns the
            ' fallback.
            Case "008"
                Return "Rechazada - Tarjeta Inexistente. El NRO DE TARJETA no pertenece a ninguna cuenta de Tarjeta Naranja S.A."
            Case "035"
                Return "Rechazada - Tarjeta Rechazada. El NRO DE TARJETA pertenece a una cuenta no aprobada."
            Case "081"
                Return "Rechazada - Cliente dado de baja. La cuenta se encuentra en estado de baja."
            Case "102"
                Return "Rechazada - Crédito con datos en Cero. El campo IMPORTE esta en cero."
            Case "145"
                Return "Rechazada - Error en Longitud de numero de referencia. La longitud del nro de debito enviado no coincide con la longitud acordada con la empresa"

            ' Unlisted, empty or Nothing codes all return the same "OTRO" marker, so callers
            ' cannot tell these cases apart.
            Case Else
                Return "OTRO"
        End Select

    End Function

End Class
