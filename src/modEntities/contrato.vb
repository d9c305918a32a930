Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' A contract of an entity for a service (a platform's subscription): in force from
    ''' fecha_inicio until fecha_fin (open-ended without it) unless retired (baja).
    ''' </summary>
    Public Class contrato
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property servicio_id As Integer
        Public Property descripcion As String = ""
        Public Property fecha_inicio As Date
        Public Property fecha_fin As Date
        Public Property importe As Decimal
        Public Property baja As Boolean

        ''' <summary>
        ''' The contracts in force of the entity (0: of all) for the service (0: any); with dates,
        ''' those in force at some time between them; without them (MinValue), today.
        ''' </summary>
        Public Shared Function FillListByActivos(conn As MySqlConnection, trn As MySqlTransaction, entidad_id As Integer, servicio_id As Integer, desde As Date, hasta As Date) As List(Of contrato)
            If desde = Date.MinValue Then desde = ClsMain.FechaHoy
            If hasta = Date.MinValue Then hasta = desde
            Return ClsDatos.Lista(Of contrato)("SELECT * FROM contrato WHERE NOT baja AND (@p0 = 0 OR entidad_id = @p0) AND (@p1 = 0 OR servicio_id = @p1)" &
                                               " AND fecha_inicio <= @p3 AND (fecha_fin IS NULL OR fecha_fin >= @p2) ORDER BY fecha_inicio, id",
                                               conn, entidad_id, servicio_id, desde.Date, hasta.Date)
        End Function
    End Class

End Namespace
