Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Gastos bancarios: las lineas de gastos de tipos que pertenecen a GASTOS BANCARIOS, de los
    ''' comprobantes del periodo, con la fila de totales.
    ''' </summary>
    Public Class rptGastosBancarios
        Inherits Telerik.Reporting.Report

        ''' <summary>
        ''' The period is set in the constructor, so CargarDatos takes no arguments.
        ''' </summary>
        Private ReadOnly Desde As Date
        Private ReadOnly Hasta As Date
        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(desde As Date, hasta As Date, sesion As ClsVariablesSesion)
            Me.Desde = desde
            Me.Hasta = hasta
            Me.Sesion = sesion
        End Sub

        Public Sub CargarDatos()
            ' Only lines whose expense type is marked GASTOS BANCARIOS are counted. A NULL anulado
            ' counts as not annulled, so only comprobantes flagged as annulled are dropped. The
            ' inner joins also drop lines whose type, comprobante or entity row is missing.
            Dim sql = "SELECT f.fecha AS Fecha, f.nro_factura AS Comprobante, CONCAT_WS(', ', NULLIF(e.apellido, ''), NULLIF(e.nombre, '')) AS Entidad, gt.descripcion AS Gasto," &
                      " l.descripcion AS Detalle, " & ClsReportes.ImporteLinea & " AS Importe FROM factura_linea l JOIN gasto_tipo gt ON gt.id = l.gasto_tipo_id" &
                      " JOIN factura f ON f.id = l.factura_id JOIN entidad e ON e.id = f.entidad_id" &
                      " WHERE gt.pertenece = 'GASTOS BANCARIOS' AND f.fecha BETWEEN @p0 AND @p1 AND IFNULL(f.anulado, 0) = 0 ORDER BY f.fecha, f.nro_factura, l.id"
            ' Desde and Hasta are passed as @p0 and @p1 in that order, both cut to their date
            ' part.
            Dim dt = ClsReportes.Consultar(sql, New List(Of Object) From {Desde.Date, Hasta.Date})
            ' The totals are requested for Importe only, with Comprobante passed as the other
            ' column.
            ClsReportes.AgregarTotales(dt, "Comprobante", "Importe")
            DataSource = dt
        End Sub

    End Class

End Namespace
