Imports modEntities

Namespace Global.modReportes

    ''' <summary>El desempeño de los usuarios con sus tareas.</summary>
    Public Class ClsRptTareasBelvitix

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>
        ''' Por usuario responsable, las tareas del periodo (por su fecha de tarea, o de alta si no
        ''' la tiene), las finalizadas, las pendientes y el porcentaje cumplido; de mayor a menor.
        ''' </summary>
        Public Function rptTareasBelvitix(desde As Date, hasta As Date) As Telerik.Reporting.Report
            Dim sql = "SELECT CONCAT_WS(', ', u.apellido, u.nombre) AS Usuario, COUNT(*) AS Tareas, SUM(t.estado = 'FINALIZADA') AS Finalizadas, SUM(t.estado <> 'FINALIZADA') AS Pendientes," &
                      " ROUND(100 * SUM(t.estado = 'FINALIZADA') / COUNT(*), 2) AS Cumplimiento FROM tarea t JOIN usuario u ON u.id = t.usuario_id_responsable" &
                      " WHERE DATE(IFNULL(t.fecha_hora_tarea, t.fecha_hora)) BETWEEN @p0 AND @p1 GROUP BY u.id ORDER BY Cumplimiento DESC, Usuario"
            Return New Telerik.Reporting.Report With {.DataSource = ClsReportes.Consultar(sql, New List(Of Object) From {desde.Date, hasta.Date})}
        End Function

    End Class

End Namespace
