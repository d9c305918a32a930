Imports modEntities

Namespace Global.modReportes

    ''' <summary>Preventas por producto: cantidad e importe de lo prevendido en el periodo.</summary>
    Public Class rptPreVentasYProductos
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Las prefacturas del periodo de la sucursal (0 = todas).</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, sucursal_id As Integer)
            DataSource = ClsReportes.ProductosVendidos(True, desde, hasta, sucursal_id, "AMBAS", False, Nothing, Nothing, True, False)
        End Sub

    End Class

End Namespace
