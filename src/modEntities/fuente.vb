Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Lo que trajo a un cliente (un medio, una recomendación...), con su tipo.</summary>
    Public Class fuente
        Public Property id As Integer
        Public Property tipo As String = ""
        Public Property nombre As String = ""

        Public ReadOnly Property vDescripcion As String
            Get
                ' With an empty tipo only nombre is shown. Otherwise the two are joined by ": ",
                ' so tipo "RADIO" and nombre "FM 90" give "RADIO: FM 90".
                Return If(tipo = "", nombre, tipo & ": " & nombre)
            End Get
        End Property

        Public Shared Function FillList(conn As MySqlConnection) As List(Of fuente)
            ' Sorting by tipo first keeps the sources of one type together, each group ordered by
            ' nombre.
            Return ClsDatos.Lista(Of fuente)("SELECT * FROM fuente ORDER BY tipo, nombre", conn)
        End Function
    End Class

End Namespace
