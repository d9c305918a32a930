Namespace Global.modEntities

    ''' <summary>A line of a repair order, with the communication it came from.</summary>
    Public Class orden_linea
        Public Property id As Integer
        Public Property orden_id As Integer
        Public Property comunicacion_linea_id As Integer
        Public Property descripcion As String = ""
        Public Property precio As Decimal
        Public Property EstadoFila As String = ""

        Private _Comunicacion_Linea As comunicacion_linea
        Public Property Comunicacion_Linea As comunicacion_linea
            Get
                ' Loaded once by comunicacion_linea_id and then cached; the setter replaces only
                ' the cached object and leaves comunicacion_linea_id as it was, so changing the id
                ' later does not refresh a line already read.
                If _Comunicacion_Linea Is Nothing Then _Comunicacion_Linea = ClsDatos.PorId(Of comunicacion_linea)("comunicacion_linea", comunicacion_linea_id)
                Return _Comunicacion_Linea
            End Get
            Set(value As comunicacion_linea)
                _Comunicacion_Linea = value
            End Set
        End Property
    End Class

End Namespace
