Namespace Global.modStock

    ''' <summary>Pedidos de cantidades sobre la existencia de un producto.</summary>
    Public Class ClsProductoExistencia

        ''' <summary>
        ''' Pregunta a cuántas unidades de la existencia aplicar algo, en enteros ("I") o con
        ''' decimales ("D"); con limitar, no más que las que hay. Devuelve 0 si se cancela.
        ''' </summary>
        Public Shared Function SolicitarCantidades(existencia As npProductoExistencia, tipoNumerico As String, limitar As Boolean, cantidad As Decimal, mensaje As String) As Decimal
            Dim frm As New Global.base.FrmIngresar(mensaje, "Cantidad", cantidad, tipoNumerico(0), If(limitar, existencia.cantidad, 0D), True, True)
            If frm.ShowDialog() <> DialogResult.OK Then Return 0
            Return CDec(frm.Tag)
        End Function

    End Class

End Namespace
