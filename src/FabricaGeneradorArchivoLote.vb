' Checks whether a payment method enables batch files and chooses a batch generator by format name
' or account, returning Nothing when no format matches.
Imports modEntities

Public Class FabricaGeneradorArchivoLote
    Public Const ADICIONAL_HABILITA As String = "GENERA_ARCHIVO_POR_LOTES"

    Public Shared Function HabilitadoEnFormaPago(fp As modEntities.forma_pago) As Boolean
        Return fp IsNot Nothing AndAlso fp.getAdicional(ADICIONAL_HABILITA).Trim = "1"
    End Function

    Public Shared Function Obtener(nombreFormato As String, cuentaFormato As Integer, cls As ClsConvenios) As IGeneradorArchivoLote
        ' Either condition alone selects the Patagonia generator, and callers must handle the
        ' Nothing returned otherwise.
        If nombreFormato = "BCO PATAGONIA" OrElse cuentaFormato = 11410026 Then
            Return New GeneradorLotePatagonia(cls)
        End If
        Return Nothing
    End Function
End Class
