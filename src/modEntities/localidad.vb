Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    Public Class localidad
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property cp As String = ""
        Public Property provincia_id As Integer

        Public Sub FillBylocalidad(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM localidad WHERE id = @p0", conn, id)
        End Sub

        ''' <summary>El nombre de la provincia.</summary>
        Public ReadOnly Property v_provincia As String
            Get
                Return CStr(If(ClsDatos.Escalar("SELECT nombre FROM provincia WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, provincia_id), ""))
            End Get
        End Property
    End Class

End Namespace
