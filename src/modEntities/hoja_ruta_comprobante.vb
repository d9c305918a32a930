Namespace Global.modEntities

    ''' <summary>Un remito que lleva una hoja de ruta.</summary>
    Public Class hoja_ruta_comprobante
        Public Property id As Integer
        Public Property hoja_ruta_id As Integer
        Public Property remito_id As Integer

        Private _Remito As remito
        Public ReadOnly Property Remito As remito
            Get
                ' The remito is loaded on the first read and then cached. If no remito has
                ' remito_id, an empty remito is cached instead, so the property never returns
                ' Nothing.
                If _Remito Is Nothing Then _Remito = If(remito.FillListByIds(New List(Of Integer) From {remito_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New remito)
                Return _Remito
            End Get
        End Property
    End Class

End Namespace
