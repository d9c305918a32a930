Namespace Global.modEntities

    ''' <summary>A kind of stock movement (VENTA, NC-INGRESO...) and whether it is an INGRESO or an EGRESO.</summary>
    Public Class movimiento_estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property EstadoFila As String = ""

        Public Shared Function getIdEstado(nombre As String, tipo As String) As Integer
            Return ClsDatos.IdPorNombre("movimiento_estado", "nombre", nombre, "tipo", tipo)
        End Function
    End Class

End Namespace
