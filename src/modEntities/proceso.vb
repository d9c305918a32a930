Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una operacion que genera asientos: su tipo, comprobante, fecha y quien la hizo.</summary>
    Public Class proceso
        Public Property id As Integer
        Public Property operacion As String = ""
        Public Property comprobante As String = ""
        Public Property fecha_operacion As Date
        Public Property observacion As String = ""
        Public Property fechahora As DateTime
        Public Property sucursal_id As Integer
        Public Property usuario_id As Integer

        Public Sub New()
        End Sub

        Public Sub New(operacion As String, comprobante As String, Optional fecha_operacion As Date = Nothing, Optional observacion As String = "")
            Me.operacion = operacion
            Me.comprobante = comprobante
            Me.fecha_operacion = fecha_operacion
            Me.observacion = observacion
        End Sub

        ''' <summary>Inserta el proceso con la fecha y hora del servidor.</summary>
        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            fechahora = ClsMain.FechaHora
            InsertConFecha(conn, trn)
        End Sub

        ''' <summary>Inserta el proceso con la fechahora que ya tiene.</summary>
        Public Sub InsertConFecha(conn As MySqlConnection, trn As MySqlTransaction)
            If sucursal_id = 0 Then sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            If usuario_id = 0 Then usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            id = ClsDatos.Insertar(Me, "proceso", conn, trn)
        End Sub
    End Class

End Namespace
