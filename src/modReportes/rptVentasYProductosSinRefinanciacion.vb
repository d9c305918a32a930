Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Ventas por producto sin las refinanciaciones, conciliadas o no, de los clientes mayoristas o
    ''' de los demas, de las categorias dadas; con o sin importes.
    ''' </summary>
    Public Class rptVentasYProductosSinRefinanciacion
        Inherits Telerik.Reporting.Report

        ''' <summary>Las facturas del periodo de la sucursal (0 = todas).</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, conciliado As String, sucursal_id As Integer, mayorista As Boolean, cargarImportes As Boolean,
                               categorias As List(Of cliente_categoria))
            DataSource = ClsReportes.ProductosVendidos(False, desde, hasta, sucursal_id, conciliado, True, mayorista, categorias, cargarImportes, False)
        End Sub

    End Class

End Namespace
