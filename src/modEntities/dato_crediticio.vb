Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A client's credit data: home, work and income.</summary>
    Public Class dato_crediticio
        ''' <summary>
        ''' Zero means the row is not stored yet: InsertUpdate inserts when it is 0, and Insert
        ''' replaces it with the key that ClsDatos.Insertar returns.
        ''' </summary>
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property referenciascomerciales As String = ""
        Public Property estado_propiedad As String = ""
        Public Property pago_propiedad As String = ""
        Public Property propietario As String = ""
        ' The dates start at 1900-01-01, the screens' "no date" and their pickers' MinDate.
        Public Property habita_desde As Date = #1/1/1900#
        Public Property relacion_laboral As String = ""
        Public Property lugar_trabajo As String = ""
        Public Property fecha_ingreso As Date = #1/1/1900#
        Public Property fecha_fin As Date = #1/1/1900#
        Public Property jubilado_caja As String = ""
        Public Property nro_beneficiario As String = ""
        Public Property ingresos As Decimal
        Public Property ingresos_demostrables As Decimal
        Public Property otros_ingresos As Decimal
        Public Property observaciones As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Keeping the new key in id makes a second InsertUpdate on the same object update that
            ' row instead of inserting another. The work runs on the caller's connection and
            ' transaction, so it commits or rolls back with the rest.
            id = ClsDatos.Insertar(Me, "dato_crediticio", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "dato_crediticio", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' For example, a new object with id 0 is inserted and takes its new key, say 57;
            ' calling again then updates row 57.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        ''' <summary>The address of the property the client lives in.</summary>
        Public Property domicilio_propiedad As String = ""
    End Class

End Namespace
