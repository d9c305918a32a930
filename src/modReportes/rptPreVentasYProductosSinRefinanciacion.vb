Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Preventas por producto sin las refinanciaciones, de los clientes mayoristas o de los demas,
    ''' de las categorias dadas; con o sin importes, por producto o por cliente y producto.
    ''' </summary>
    Public Class rptPreVentasYProductosSinRefinanciacion
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        Public Sub CargarDatos(desde As Date, hasta As Date, sucursal_id As Integer, mayorista As Boolean, visualizarImportes As Boolean,
                               categorias As List(Of cliente_categoria), porCliente As Boolean)
            DataSource = ClsReportes.ProductosVendidos(True, desde, hasta, sucursal_id, "AMBAS", True, mayorista, categorias, visualizarImportes, porCliente)
        End Sub

    End Class

End Namespace
