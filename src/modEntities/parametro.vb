Namespace Global.modEntities

    ''' <summary>Parametros del sistema (tabla parametro), por nombre y sucursal (0 = todas).</summary>
    Public Class parametro
        Public Property id As Integer
        Public Property nombre As String
        Public Property valor As String
        Public Property descripcion As String
        Public Property sucursal_id As Integer
        Public Property acceso As Integer
        Public Property grupo As String

        Public Shared Function GetValor(nombre As String, Optional valorPorDefecto As String = "", Optional descripcion As String = "",
                                        Optional acceso As ClsEnumerados.Acceso = ClsEnumerados.Acceso.Administrador, Optional grupo As String = "") As String
            Return GetValor(nombre, valorPorDefecto, descripcion, 0, acceso, grupo)
        End Function

        ''' <summary>
        ''' El valor guardado del parametro; si no existe, se guarda el valor por defecto y se
        ''' devuelve ese.
        ''' </summary>
        Public Shared Function GetValor(nombre As String, valorPorDefecto As String, descripcion As String, sucursal_id As Integer,
                                        Optional acceso As ClsEnumerados.Acceso = ClsEnumerados.Acceso.Administrador, Optional grupo As String = "") As String
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Dim p As New parametro
            If ClsDatos.Llenar(p, "SELECT * FROM parametro WHERE nombre = @p0 AND sucursal_id = @p1", conn, nombre, sucursal_id) Then Return p.valor
            Using cmd = ClsDatos.Comando("INSERT INTO parametro (nombre, valor, descripcion, sucursal_id, acceso, grupo) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                                         conn, Nothing, {nombre, valorPorDefecto, descripcion, sucursal_id, CInt(acceso), grupo})
                cmd.ExecuteNonQuery()
            End Using
            Return valorPorDefecto
        End Function

        ''' <summary>
        ''' The dates a screen's search starts with: from as many months back as the parameter
        ''' "BUSQUEDA INICIAL MESES " and the screen's name says (meses, where missing) to today.
        ''' </summary>
        Public Shared Sub GetBusquedaInicialDesdeHasta(ByRef desde As Date, ByRef hasta As Date, pantalla As String, meses As Integer)
            Dim n = CInt(Val(GetValor("BUSQUEDA INICIAL MESES " & pantalla.ToUpper, CStr(meses), "Meses hacia atrás con que empieza la búsqueda de la pantalla " & pantalla)))
            hasta = ClsMain.FechaHoy
            desde = hasta.AddMonths(-n)
        End Sub
    End Class

End Namespace
