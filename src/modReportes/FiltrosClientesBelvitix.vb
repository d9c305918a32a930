Imports modEntities

Namespace Global.modReportes

    ''' <summary>Los filtros del reporte de clientes morosos, como los deja el panel de FrmReportes.</summary>
    Public Class FiltrosClientesBelvitix
        ''' <summary>Dias de atraso de la cuota mas vieja, como minimo.</summary>
        Public Property DiasAtraso As Integer
        ''' <summary>Deuda vencida minima del cliente.</summary>
        Public Property DeudaMinima As Decimal
        ''' <summary>Las categorias de cliente (ninguna = todas).</summary>
        Public Property Categorias As New List(Of cliente_categoria)
    End Class

End Namespace
