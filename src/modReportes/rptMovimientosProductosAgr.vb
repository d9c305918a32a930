Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Movimientos agrupados: por producto, deposito y estado, cuantas unidades entraron (+) o
    ''' salieron (-) en el periodo.
    ''' </summary>
    Public Class rptMovimientosProductosAgr
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Los movimientos del periodo del producto y del deposito dados (Nothing o id 0 = todos).</summary>
        Public Sub CargarDatos(desde As Date, hasta As Date, producto As producto, deposito As deposito)
            Dim valores As New List(Of Object)
            Dim sql = "SELECT p.descripcion AS Producto, d.nombre AS Deposito, me.nombre AS Movimiento, SUM(" & ClsReportes.Signo & ") AS Cantidad" &
                      ClsReportes.MovimientosDelPeriodo(desde, hasta, producto, deposito, valores) & ClsReportes.CondicionMovimientosDelPeriodo &
                      " GROUP BY p.id, d.id, me.id ORDER BY Producto, Deposito, Movimiento"
            Dim dt = ClsReportes.Consultar(sql, valores)
            ClsReportes.AgregarTotales(dt, "Producto", "Cantidad")
            DataSource = dt
        End Sub

    End Class

End Namespace
