Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A repair order of a client: its lines, the receipt of its advance, whether it was invoiced.</summary>
    Public Class orden
        Public Property id As Integer
        Public Property nro_orden As String = ""
        Public Property entidad_id As Integer
        Public Property recibo_id As Integer
        Public Property fecha As Date
        Public Property facturada As Boolean
        Public Property EstadoFila As String = ""

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ' Writes the current values to the row that has this id.
            ClsDatos.Actualizar(Me, "orden", conn, trn)
        End Sub

        Private _Cliente As cliente
        Public Property Cliente As cliente
            Get
                ' A cliente is built and filled by entidad_id once, then kept; the setter can
                ' replace it.
                If _Cliente Is Nothing Then
                    _Cliente = New cliente
                    _Cliente.FillBycliente(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cliente
            End Get
            Set(value As cliente)
                _Cliente = value
            End Set
        End Property

        Public ReadOnly Property Recibo As recibo
            Get
                ' Not cached: each read queries the receipt by recibo_id.
                Return ClsDatos.PorId(Of recibo)("recibo", recibo_id)
            End Get
        End Property

        Private _lst_OrdenLinea As List(Of orden_linea)
        Public Property lst_OrdenLinea As List(Of orden_linea)
            Get
                ' Lines are read by orden_id on first use and then kept; v_Productos and
                ' v_precioTotal work on this list, including one put in through the setter.
                If _lst_OrdenLinea Is Nothing Then _lst_OrdenLinea = ClsDatos.PorColumna(Of orden_linea)("orden_linea", "orden_id", id)
                Return _lst_OrdenLinea
            End Get
            Set(value As List(Of orden_linea))
                _lst_OrdenLinea = value
            End Set
        End Property

        Public ReadOnly Property v_Productos As String
            Get
                ' Joins line descriptions with ", ": lines "Pantalla" and "Bateria" give
                ' "Pantalla, Bateria", and no lines give "".
                Return String.Join(", ", lst_OrdenLinea.Select(Function(l) l.descripcion))
            End Get
        End Property

        Public ReadOnly Property v_precioTotal As Decimal
            Get
                ' Adds up line prices: 1500 and 250.50 give 1750.50, and no lines give 0.
                Return lst_OrdenLinea.Sum(Function(l) l.precio)
            End Get
        End Property
    End Class

End Namespace
