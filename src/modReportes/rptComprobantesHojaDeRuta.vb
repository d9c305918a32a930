Imports modEntities

Namespace Global.modReportes

    ''' <summary>Los comprobantes (remitos) que lleva una hoja de ruta.</summary>
    Public Class rptComprobantesHojaDeRuta
        Inherits Telerik.Reporting.Report

        Public Sub CargarDatos(hoja As hoja_ruta)
            ' Each comprobante in the hoja gives one row, and every row repeats the hoja's number.
            ' An empty list gives an empty data source.
            DataSource = hoja.lstHojaRutaComprobante.Select(Function(c) New With {.Hoja = hoja.nro, .Remito = c.Remito.num_remito, .Destino = c.Remito.v_Destino, .Entregado = c.Remito.v_entregado}).ToList
        End Sub

    End Class

End Namespace
