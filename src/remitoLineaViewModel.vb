''' <summary>Una linea de remito como se muestra: el producto (o su unidad de stock), cuanto y de que deposito a cual.</summary>
Public Class remitoLineaViewModel
    Public Property producto_id As Integer
    Public Property producto_stk_id As Integer
    Public Property codigo As String = ""
    Public Property descripcion As String = ""
    Public Property cantidad As Decimal
    Public Property deposito_origen As String = ""
    Public Property deposito_destino As String = ""
End Class
