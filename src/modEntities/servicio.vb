Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un servicio que se factura sin stock. tipo lo clasifica ("REFINANCIACION", "FACTURA,COMISION"),
    ''' aplicable dice a quien (CLIENTE, PROVEEDOR); el de la comision de una forma de pago lleva el
    ''' id de esa forma de pago en observacion.
    ''' </summary>
    Public Class servicio
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property detalle As String = ""
        Public Property tipo As String = ""
        Public Property aplicable As String = ""
        Public Property observacion As String = ""
        Public Property iva As Decimal
        Public Property cuenta_id As Integer
        Public Property precio As Decimal
        Public Property EstadoFila As String = ""

        Public Sub FillByservicio(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM servicio WHERE id = @p0", conn, id)
        End Sub

        Public ReadOnly Property importe As Decimal
            Get
                Return precio
            End Get
        End Property
    End Class

End Namespace
