Namespace Global.modReportes

    ''' <summary>Ventas por vendedor: facturas, clientes, importe vendido y cuanto es refinanciacion.</summary>
    Public Class rptVentasYKmsPorVendedores
        Inherits Telerik.Reporting.Report

        ''' <summary>Las facturas del periodo, conciliadas o no, de todas las sucursales.</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, conciliado As String)
            DataSource = ClsReportes.VentasPorVendedor(False, desde, hasta, 0, conciliado, True)
        End Sub

    End Class

End Namespace
