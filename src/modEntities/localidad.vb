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
                ' Runs a query on each read and keeps nothing, using the session's connection;
                ' where the query yields Nothing, the result is "".
                Return CStr(If(ClsDatos.Escalar("SELECT nombre FROM provincia WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, provincia_id), ""))
            End Get
        End Property
        Private _Provincia As provincia
        Public ReadOnly Property Provincia As provincia
            Get
                ' Filled once on first read from provincia_id and then kept, so changing
                ' provincia_id later does not reload it.
                If _Provincia Is Nothing Then
                    _Provincia = New provincia
                    _Provincia.FillByprovincia(provincia_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Provincia
            End Get
        End Property

        ''' <summary>
        ''' Shared lookup for the localities of one province, sorted by name.
        ''' </summary>
        Public Shared Function FillListByProvincia(provincia_id As Integer, conn As MySqlConnection) As List(Of localidad)
            Return ClsDatos.Lista(Of localidad)("SELECT * FROM localidad WHERE provincia_id = @p0 ORDER BY nombre", conn, provincia_id)
        End Function
    End Class

End Namespace
