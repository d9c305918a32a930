Namespace Global.modReportes

    ''' <summary>Preventas por vendedor: prefacturas, clientes y, si se piden, importe y refinanciacion.</summary>
    Public Class rptPreVentasYKmsPorVendedores
        Inherits Telerik.Reporting.Report

        ''' <summary>Las prefacturas del periodo, conciliadas o no, de la sucursal (0 = todas).</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, conciliado As String, sucursal_id As Integer, importes As Boolean)
            DataSource = ClsReportes.VentasPorVendedor(True, desde, hasta, sucursal_id, conciliado, importes)
        End Sub

    End Class

End Namespace
