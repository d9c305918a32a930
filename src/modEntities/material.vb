Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un material de fabricacion, con las utilidades que se le aplican.</summary>
    Public Class material
        Public Property id As Integer
        Public Property material As String = ""

        Private _lst_MaterialUtilidad As List(Of material_utilidad)
        Public ReadOnly Property lst_MaterialUtilidad As List(Of material_utilidad)
            Get
                ' The @p0 > 0 condition gives an unsaved material (id 0) an empty list; the list
                ' is read once on the session's connection and then cached.
                If _lst_MaterialUtilidad Is Nothing Then _lst_MaterialUtilidad = ClsDatos.Lista(Of material_utilidad)("SELECT * FROM material_utilidad WHERE material_id = @p0 AND @p0 > 0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                Return _lst_MaterialUtilidad
            End Get
        End Property

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' Stores the new id on the instance and returns it.
            id = ClsDatos.Insertar(Me, "material", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ' Writes the current values to the row that has this id.
            ClsDatos.Actualizar(Me, "material", conn, trn)
        End Sub
    End Class

End Namespace
