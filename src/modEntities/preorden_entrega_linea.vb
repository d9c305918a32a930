Namespace Global.modEntities

    ''' <summary>A delivery line planned on a prefactura line.</summary>
    Public Class preorden_entrega_linea
        ''' <summary>
        ''' Holds a delivery line planned on a prefactura line, joined by prefactura_linea_id and
        ''' loaded by prefactura_linea.lst_PreOrdenEntregaLinea. The product and deposit are read by
        ''' id on first access and cached until a setter replaces them. Changing producto_id or
        ''' deposito_id after that does not reload them.
        ''' </summary>
        Public Property id As Integer
        Public Property prefactura_linea_id As Integer
        Public Property producto_id As Integer
        Public Property deposito_id As Integer
        Public Property cantidad As Decimal
        Public Property cod_bar As String = ""
        Public Property descripcion As String = ""
        Public Property tipo_entrega As String = ""
        Public Property EstadoFila As String = ""

        Private _Producto As producto
        Public Property Producto As producto
            Get
                If _Producto Is Nothing Then _Producto = ClsDatos.PorId(Of producto)("producto", producto_id)
                Return _Producto
            End Get
            Set(value As producto)
                _Producto = value
            End Set
        End Property

        Private _Deposito As deposito
        Public Property Deposito As deposito
            Get
                If _Deposito Is Nothing Then _Deposito = ClsDatos.PorId(Of deposito)("deposito", deposito_id)
                Return _Deposito
            End Get
            Set(value As deposito)
                _Deposito = value
            End Set
        End Property
    End Class

End Namespace
