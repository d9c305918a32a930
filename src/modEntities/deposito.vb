Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un deposito de una sucursal, dentro de uno de sus sectores.</summary>
    Public Class deposito
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property descripcion As String = ""
        Public Property sucursal_id As Integer
        Public Property sector_id As Integer
        Public Property nro_deposito As Integer
        ''' <summary>RESERVADO: guarda lo vendido sin entregar (no es un deposito de stock).</summary>
        Public Property tipo As String = ""

        Public Sub FillBydeposito(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM deposito WHERE id = @p0", conn, id)
        End Sub
    End Class

End Namespace
