Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' Clientes morosos: los clientes (mayoristas o los demas) con cuotas de cuenta corriente
    ''' vencidas hace al menos los dias dados, con cuantas son, lo que deben de ellas, la mas vieja
    ''' y sus dias de atraso; de mayor a menor deuda.
    ''' </summary>
    Public Class rptMorososDistribuidoraBelvitix
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        ''' <summary>Los clientes que deben al menos la deuda minima, de las categorias de los filtros (ninguna = todas).</summary>
        Public Sub CargarDatos(mayoristas As Boolean, filtros As FiltrosClientesBelvitix)
            Dim hoy = ClsMain.FechaHoy
            Dim valores As New List(Of Object) From {hoy.AddDays(-filtros.DiasAtraso), hoy, filtros.DeudaMinima}
            Dim sql = "SELECT CONCAT_WS(', ', NULLIF(e.apellido, ''), NULLIF(e.nombre, '')) AS Cliente, e.nro_documento AS Documento, IFNULL(lo.nombre, '') AS Localidad," &
                      " COUNT(*) AS Cuotas, SUM(q.saldo) AS Deuda, MIN(q.vencimiento) AS PrimerVencimiento, DATEDIFF(@p1, MIN(q.vencimiento)) AS DiasAtraso" &
                      " FROM " & ClsReportes.CuotasVencidas & " JOIN entidad e ON e.id = q.entidad_id LEFT JOIN localidad lo ON lo.id = e.localidad_id WHERE NOT e.baja" &
                      ClsReportes.CondicionMayorista("e.id", mayoristas) & ClsReportes.CondicionCategorias("e.id", filtros.Categorias, valores) &
                      " GROUP BY e.id HAVING Deuda >= @p2 ORDER BY Deuda DESC, Cliente"
            DataSource = ClsReportes.Consultar(sql, valores)
        End Sub

        ''' <summary>Cuantos clientes trae el reporte.</summary>
        Public ReadOnly Property CantidadFilas As Integer
            Get
                Return If(DataSource Is Nothing, 0, CType(DataSource, DataTable).Rows.Count)
            End Get
        End Property

    End Class

End Namespace
