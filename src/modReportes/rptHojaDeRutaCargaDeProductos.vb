Imports modEntities

Namespace Global.modReportes

    ''' <summary>Lo que hay que cargar para una hoja de ruta: cada producto con la cantidad total de sus remitos.</summary>
    Public Class rptHojaDeRutaCargaDeProductos
        Inherits Telerik.Reporting.Report

        Public Sub CargarDatos(sesion As ClsVariablesSesion, hoja As hoja_ruta)
            DataSource = hoja.lstHojaRutaComprobante.SelectMany(Function(c) c.Remito.lst_RemitoLinea).GroupBy(Function(l) l.producto_id).
                Select(Function(g) New With {.Hoja = hoja.nro, .Descripcion = g.First.descripcion, .Cantidad = g.Sum(Function(l) l.cantidad)}).ToList
        End Sub

    End Class

End Namespace
