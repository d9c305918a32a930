Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A delivery order: what a client takes away later for an invoice, line by line.</summary>
    Public Class orden_entrega
        ''' <summary>
        ''' The key of the order; lstOrdenEntregaLinea loads lines by it, so it stays 0 until Insert
        ''' has run.
        ''' </summary>
        Public Property id As Integer
        Public Property nro_orden As String = ""
        Public Property nro_factura As String = ""
        Public Property entidad_id As Integer
        Public Property usuario_id As Integer
        Public Property sucursal_id As Integer
        Public Property fechahora As DateTime
        Public Property fecha_entrega As DateTime
        Public Property tipo As String = ""
        Public Property estado As String = ""
        Public Property cerrada As Boolean
        ''' <summary>
        ''' Any date at all marks the order as voided: vEstaAnulada tests only HasValue and ignores
        ''' which date it is.
        ''' </summary>
        Public Property anulada As DateTime?
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            ' The key that ClsDatos.Insertar returns becomes this object's id, so later reads of
            ' lstOrdenEntregaLinea use it, and the same value is returned to the caller.
            id = ClsDatos.Insertar(Me, "orden_entrega", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "orden_entrega", conn, trn)
        End Sub

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                ' Loads the entity once by entidad_id and caches it, so changing entidad_id
                ' afterwards does not refresh an entity already read.
                If _Entidad Is Nothing Then _Entidad = ClsDatos.PorId(Of entidad)("entidad", entidad_id)
                Return _Entidad
            End Get
            Set(value As entidad)
                ' Replaces only the cached object; entidad_id keeps its value.
                _Entidad = value
            End Set
        End Property

        Private _Usuario As usuario
        Public Property Usuario As usuario
            Get
                If _Usuario Is Nothing Then _Usuario = ClsDatos.PorId(Of usuario)("usuario", usuario_id)
                Return _Usuario
            End Get
            Set(value As usuario)
                _Usuario = value
            End Set
        End Property

        Private _lstOrdenEntregaLinea As List(Of orden_entrega_linea)
        Public Property lstOrdenEntregaLinea As List(Of orden_entrega_linea)
            Get
                ' Queries by the current id and caches the result, so a read made while id is
                ' still 0 caches the lines whose orden_entrega_id is 0.
                If _lstOrdenEntregaLinea Is Nothing Then _lstOrdenEntregaLinea = ClsDatos.PorColumna(Of orden_entrega_linea)("orden_entrega_linea", "orden_entrega_id", id)
                Return _lstOrdenEntregaLinea
            End Get
            Set(value As List(Of orden_entrega_linea))
                _lstOrdenEntregaLinea = value
            End Set
        End Property

        Public ReadOnly Property vEstaAnulada As Boolean
            Get
                Return anulada.HasValue
            End Get
        End Property

        ''' <summary>The next delivery order number of the session's branch.</summary>
        Public Shared ReadOnly Property ReturnLastNro As Integer
            Get
                ' Takes the digits after the last '-' of each nro_orden in the session's branch,
                ' cast to an unsigned number, and keeps the largest; for example "0003-00000125"
                ' counts as 125.
                Dim n = ClsDatos.Escalar("SELECT MAX(CAST(SUBSTRING_INDEX(nro_orden, '-', -1) AS UNSIGNED)) FROM orden_entrega WHERE sucursal_id = @p0",
                                         ClsVariablesSesion.Instancia.getConn, ClsVariablesSesion.Instancia.Sucursal.id)
                ' With no orders in the branch MAX yields NULL, which becomes 0 and gives 1;
                ' otherwise a maximum of 125 gives 126.
                Return If(IsDBNull(n), 0, CInt(n)) + 1
            End Get
        End Property
    End Class

End Namespace
