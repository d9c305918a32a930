''' <summary>
''' Una fila de la liquidacion de comisiones de un vendedor: lo vendido con una forma de pago (o
''' de un combo; ID es el id de la forma de pago o del producto), lo refinanciado que no comisiona,
''' y el porcentaje e importe de la comision.
''' </summary>
Public Class PagoComsision
    Public Property ID As Integer
    Public Property descripcion As String = ""
    Public Property totalFpago As Decimal
    Public Property totalRefinanciado As Decimal
    Public Property totalAComisionar As Decimal
    Public Property comisionPorcentaje As Decimal
    Public Property comisionImporte As Decimal
    ''' <summary>El usuario cambio el porcentaje ofrecido; ClsVendedor.ActualizarComisiones lo guarda.</summary>
    Public Property porcentajeEditado As Boolean
End Class
