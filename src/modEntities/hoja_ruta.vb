Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una hoja de ruta de reparto de una sucursal: se crea, se despacha y se liquida.</summary>
    Public Class hoja_ruta
        Public Property id As Integer
        Public Property nro As Integer
        Public Property sucursal_id As Integer
        Public Property fechahora As DateTime
        Public Property despachada As DateTime?
        Public Property liquidada As DateTime?
        ''' <summary>Marcada en la grilla (no es columna).</summary>
        Public Property v_Seleccionada As Boolean

        Public ReadOnly Property v_despachada As Boolean
            Get
                Return despachada.HasValue
            End Get
        End Property

        Public ReadOnly Property v_liquidada As Boolean
            Get
                Return liquidada.HasValue
            End Get
        End Property

        Public ReadOnly Property lstHojaRutaComprobante As List(Of hoja_ruta_comprobante)
            Get
                Return ClsDatos.Lista(Of hoja_ruta_comprobante)("SELECT * FROM hoja_ruta_comprobante WHERE hoja_ruta_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
            End Get
        End Property

        ''' <summary>
        ''' Las hojas de la sucursal creadas entre esas fechas: todas, libres (sin despachar),
        ''' despachadas (sin liquidar) o liquidadas.
        ''' </summary>
        Public Shared Function FillListByRangoDeFecha(desde As DateTime, hasta As DateTime, tipo As String, sucursal_id As Integer, conn As MySqlConnection) As List(Of hoja_ruta)
            Return ClsDatos.Lista(Of hoja_ruta)("SELECT * FROM hoja_ruta WHERE sucursal_id = @p0 AND DATE(fechahora) BETWEEN DATE(@p1) AND DATE(@p2) AND CASE @p3 " &
                                                "WHEN 'libres' THEN despachada IS NULL WHEN 'despachadas' THEN despachada IS NOT NULL AND liquidada IS NULL " &
                                                "WHEN 'liquidadas' THEN liquidada IS NOT NULL ELSE TRUE END ORDER BY nro", conn, sucursal_id, desde, hasta, tipo)
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "hoja_ruta", conn, trn)
        End Sub
    End Class

End Namespace
