Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un motivo de movimiento de stock (nombre) y si es INGRESO o EGRESO (tipo).</summary>
    Public Class movimiento_estado
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""

        ''' <summary>El id del motivo con ese nombre; si no existe se crea con ese tipo.</summary>
        Public Shared Function getIdEstado(nombre As String, tipo As String) As Integer
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Dim id = ClsDatos.Escalar("SELECT id FROM movimiento_estado WHERE nombre = @p0", conn, nombre)
            If id IsNot Nothing Then Return CInt(id)
            Return ClsDatos.Insertar(New movimiento_estado With {.nombre = nombre, .tipo = tipo}, "movimiento_estado", conn, Nothing)
        End Function
    End Class

End Namespace
