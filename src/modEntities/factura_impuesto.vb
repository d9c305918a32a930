Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A tax of a sales document: VAT at one rate, on its taxable base.</summary>
    Public Class factura_impuesto
        Public Property id As Integer
        Public Property factura_id As Integer
        Public Property descripcion As String = ""
        Public Property alicuota As Decimal
        Public Property base_imponible As Decimal
        Public Property importe As Decimal
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "factura_impuesto", conn, trn)
            Return id
        End Function
    End Class

End Namespace
