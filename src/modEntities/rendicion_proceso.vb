Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>La respuesta de un banco para un comprobante, registrada en una liquidacion.</summary>
    Public Class rendicion_proceso
        Public Property id As Integer
        Public Property proceso_id As Integer
        Public Property factura_id As Integer
        Public Property entidad_id As Integer
        Public Property cuenta_id As Integer
        Public Property fecha_hora As DateTime
        Public Property fecha_rendicion As DateTime
        Public Property respuesta As String = ""
        Public Property cbu As String = ""
        Public Property nro_tarjeta As String = ""
        Public Property importe As Decimal
        ''' <summary>Datos adicionales, como "nombre=valor" por linea.</summary>
        Public Property adicionales As String = ""

        Public Sub setAdicional(nombre As String, valor As Object)
            adicionales &= nombre & "=" & CStr(valor) & vbLf
        End Sub

        Public Sub Insert(trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "rendicion_proceso", trn.Connection, trn)
        End Sub

        ''' <summary>
        ''' Las respuestas de los bancos para los comprobantes con esos ids (ClsExportarMovil le da
        ''' los ids de sus facturas, y las reparte por factura_id).
        ''' </summary>
        Public Shared Function FillListByProcesoIds(ids As List(Of Integer)) As List(Of rendicion_proceso)
            If ids.Count = 0 Then Return New List(Of rendicion_proceso)
            Return ClsDatos.Lista(Of rendicion_proceso)("SELECT * FROM rendicion_proceso WHERE factura_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                        ClsVariablesSesion.Instancia.getConn, ids.Cast(Of Object).ToArray)
        End Function
    End Class

End Namespace
