Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Base de las clases de negocio: conexion, transaccion y fecha de la sesion.</summary>
    Public Class ClsMain

        Public ReadOnly Property getConn As MySqlConnection
            Get
                Return ClsVariablesSesion.Instancia.getConn
            End Get
        End Property

        Public ReadOnly Property gettrn As MySqlTransaction
            Get
                Return ClsVariablesSesion.Instancia.getTrn
            End Get
        End Property

        Public Sub IniciarTrn()
            ClsVariablesSesion.Instancia.IniciarTrn()
        End Sub

        Public Shared ReadOnly Property FechaHoy As Date
            Get
                Return ClsVariablesSesion.Instancia.FechaHoy
            End Get
        End Property

        Public Shared ReadOnly Property FechaHora As DateTime
            Get
                Return ClsVariablesSesion.Instancia.FechaHora
            End Get
        End Property

        ''' <summary>El primer dia del mes de la fecha; sin fecha, el del mes de hoy.</summary>
        Public Function FirstDay(Optional fecha As Date = Nothing) As Date
            If fecha = Date.MinValue Then fecha = FechaHoy
            Return New Date(fecha.Year, fecha.Month, 1)
        End Function

        ''' <summary>El texto como entero; 0 si no es un numero.</summary>
        Public Shared Function toInt(valor As Object) As Integer
            Dim n As Integer
            Integer.TryParse(CStr(valor), n)
            Return n
        End Function


        ''' <summary>El ultimo dia del mes de la fecha; sin fecha, el del mes de hoy.</summary>
        Public Function LastDay(Optional fecha As Date = Nothing) As Date
            Return FirstDay(fecha).AddMonths(1).AddDays(-1)
        End Function
        Public Function get_FirstDay() As Date
            Return FirstDay(FechaHoy)
        End Function

        Public Function get_LastDay() As Date
            Return FirstDay(FechaHoy).AddMonths(1).AddDays(-1)
        End Function


        ''' <summary>El cliente tiene una fecha de bloqueo y ya llegó.</summary>
        Public Shared Function EstaBloqueado(cli As cliente) As Boolean
            Return cli.vTieneFechaBloqueo AndAlso cli.fecha_bloqueo.Date <= FechaHoy
        End Function

        ''' <summary>Otra entidad (no la del cliente que se edita) tiene ese documento, o ese CUIL si se da.</summary>
        Public Function IsExistNroDoc(nro_documento As UInteger, cuil As String) As Boolean
            Dim propia = If(TypeOf Me Is Global.base.ClsCliente, CType(Me, Global.base.ClsCliente).Cliente.entidad_id, 0)
            Return CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM entidad WHERE (nro_documento = @p0 OR (@p1 <> '' AND cuil = @p1)) AND id <> @p2", getConn,
                                         nro_documento.ToString, If(cuil, ""), propia)) > 0
        End Function
    End Class

End Namespace
