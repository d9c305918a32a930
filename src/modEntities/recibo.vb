Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A receipt: a client's payment of instalments.</summary>
    Public Class recibo
        Public Property id As Integer
        Public Property nro_recibo As String = ""
        Public Property fechahora As DateTime
        Public Property sucursal_id As Integer
        Public Property usuario_id As Integer
        Public Property cliente_id As Integer
        Public Property pto_vta_id As Integer
        Public Property proceso_id As Integer
        Public Property tipo As String = ""
        Public Property tipo_recibo As String = ""
        Public Property conciliado As Boolean
        Public Property anulado As Boolean
        Public Property observaciones As String = ""
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "recibo", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "recibo", conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            If id <> 0 Then ClsDatos.Borrar("recibo", id, conn, trn)
        End Sub

        Private _lst_ReciboLinea As List(Of recibo_linea)
        Public Property lst_ReciboLinea As List(Of recibo_linea)
            Get
                ' Loaded by recibo_id on first read and then kept. The setter lets a caller supply
                ' lines that are not stored yet. v_total sums whatever list is held at the time.
                If _lst_ReciboLinea Is Nothing Then _lst_ReciboLinea = ClsDatos.PorColumna(Of recibo_linea)("recibo_linea", "recibo_id", id)
                Return _lst_ReciboLinea
            End Get
            Set(value As List(Of recibo_linea))
                _lst_ReciboLinea = value
            End Set
        End Property

        Public ReadOnly Property v_total As Decimal
            Get
                ' Adds the amounts of the lines: lines of 1500.00 and 250.50 give 1750.50.
                Return lst_ReciboLinea.Sum(Function(l) l.importe)
            End Get
        End Property

        ''' <summary>The next number of its kind at its point of sale.</summary>
        Public ReadOnly Property ReturnLastNro As Integer
            Get
                ' Only receipts with the same point of sale, kind and conciliado flag are counted.
                ' From each number, the part after the last dash is read as an unsigned integer
                ' and the highest is taken: "0002-00000137" counts as 137.
                Dim n = ClsDatos.Escalar("SELECT MAX(CAST(SUBSTRING_INDEX(nro_recibo, '-', -1) AS UNSIGNED)) FROM recibo WHERE pto_vta_id = @p0 AND tipo = @p1 AND conciliado = @p2",
                                         ClsVariablesSesion.Instancia.getConn, pto_vta_id, tipo, conciliado)
                ' MAX is NULL when no receipt matches, and that counts as 0, so the first number
                ' is 1. Otherwise 137 gives 138.
                Return If(IsDBNull(n), 0, CInt(n)) + 1
            End Get
        End Property

        Private _lst_Pago As List(Of pago)
        ''' <summary>How the client paid it.</summary>
        Public Property lst_Pago As List(Of pago)
            Get
                ' A receipt with id 0 gets an empty list without a query. A stored receipt loads
                ' its payments by recibo_id.
                If _lst_Pago Is Nothing Then _lst_Pago = If(id = 0, New List(Of pago), ClsDatos.PorColumna(Of pago)("pago", "recibo_id", id))
                Return _lst_Pago
            End Get
            Set(value As List(Of pago))
                _lst_Pago = value
            End Set
        End Property

        Public ReadOnly Property SucursalNombre As String
            Get
                ' Reads the branch row again on every access, because nothing is cached here.
                Return ClsDatos.PorId(Of sucursal)("sucursal", sucursal_id).nombre
            End Get
        End Property

        ''' <summary>The user who collected it.</summary>
        Public ReadOnly Property UsuarioNombre As String
            Get
                ' The user row is read again on every access, and its ApeyNom is returned.
                Return ClsDatos.PorId(Of usuario)("usuario", usuario_id).ApeyNom
            End Get
        End Property

        Public ReadOnly Property vCobrador As String
            Get
                ' Another name for UsuarioNombre, the user who collected the receipt.
                Return UsuarioNombre
            End Get
        End Property

        ''' <summary>The client's receipts made between the dates, the latest first.</summary>
        Public Shared Function FillListByClienteFechas(cliente_id As Integer, desde As Date, hasta As Date) As List(Of recibo)
            ' DATE() drops the time, so both ends count as whole days. A receipt at 18:40 on the
            ' hasta date is included. Receipts made at the same moment are ordered by id, the
            ' newest first.
            Return ClsDatos.Lista(Of recibo)("SELECT * FROM recibo WHERE cliente_id = @p0 AND DATE(fechahora) BETWEEN @p1 AND @p2 ORDER BY fechahora DESC, id DESC",
                                             ClsVariablesSesion.Instancia.getConn, cliente_id, desde.Date, hasta.Date)
        End Function
    End Class

End Namespace
