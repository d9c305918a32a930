Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un remito: la mercaderia que va de una entidad (un proveedor) a otra.</summary>
    Public Class remito
        Public Property id As Integer
        Public Property num_remito As String = ""
        Public Property fechahora As DateTime
        Public Property entidad_origen_id As Integer
        Public Property entidad_destino_id As Integer
        Public Property observaciones As String = ""
        Public Property anulado As Boolean

        ''' <summary>Los remitos que envio la entidad (los de un proveedor).</summary>
        Public Shared Function FillListByEntidadOrigen(entidad_id As Integer, conn As MySqlConnection) As List(Of remito)
            Return ClsDatos.Lista(Of remito)("SELECT * FROM remito WHERE entidad_origen_id = @p0 ORDER BY fechahora DESC, id DESC", conn, entidad_id)
        End Function
    End Class

End Namespace
