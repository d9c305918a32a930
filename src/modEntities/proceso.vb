Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una operacion que genera asientos: su tipo, comprobante, fecha y quien la hizo.</summary>
    Public Class proceso
        ''' <summary>
        ''' Records an operation that generates ledger lines. Insert stamps it with the server time
        ''' first, while InsertConFecha keeps a fechahora already set; both fill a missing branch or
        ''' user from the session before ClsDatos stores the row and its new id. The factura and
        ''' ledger lines load by the process id on first read and are cached. UpdateConFecha writes
        ''' the current values, including a changed fechahora, back to the row.
        ''' </summary>
        Public Property id As Integer
        Public Property operacion As String = ""
        Public Property comprobante As String = ""
        Public Property fecha_operacion As Date
        Public Property observacion As String = ""
        Public Property fechahora As DateTime
        Public Property sucursal_id As Integer
        Public Property usuario_id As Integer

        Private _Factura As factura
        ''' <summary>El comprobante que genero el proceso.</summary>
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then
                    _Factura = New factura
                    ' The factura is found through this process's id and cached until a setter
                    ' replaces it.
                    _Factura.FillFacturaByProceso(id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' An omitted fecha_operacion is Nothing, which for a Date is its default value,
        ''' Date.MinValue.
        ''' </summary>
        Public Sub New(operacion As String, comprobante As String, Optional fecha_operacion As Date = Nothing, Optional observacion As String = "")
            Me.operacion = operacion
            Me.comprobante = comprobante
            Me.fecha_operacion = fecha_operacion
            Me.observacion = observacion
        End Sub

        Public Sub FillByproceso(id As Integer, conn As MySqlConnection)
            ClsDatos.Llenar(Me, "SELECT * FROM proceso WHERE id = @p0", conn, id)
        End Sub

        Public Shared Function FillListByProcesoIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of proceso)
            ' Returns early because "IN ()" with no items is not valid SQL.
            If ids.Count = 0 Then Return New List(Of proceso)
            ' Builds one placeholder per id, so {5, 9} gives "IN (@p0, @p1)", and the values are
            ' passed in the same order.
            Return ClsDatos.Lista(Of proceso)("SELECT * FROM proceso WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")",
                                              conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>Inserta el proceso con la fecha y hora del servidor.</summary>
        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            ' The time must be set before InsertConFecha so the stored row carries it.
            fechahora = ClsMain.FechaHora
            InsertConFecha(conn, trn)
        End Sub

        ''' <summary>Inserta el proceso con la fechahora que ya tiene.</summary>
        Public Sub InsertConFecha(conn As MySqlConnection, trn As MySqlTransaction)
            ' A 0 means not set, so the session's branch and user are used; this needs a session
            ' with both set.
            If sucursal_id = 0 Then sucursal_id = ClsVariablesSesion.Instancia.Sucursal.id
            If usuario_id = 0 Then usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            id = ClsDatos.Insertar(Me, "proceso", conn, trn)
        End Sub
        Private _lst_libro_diario As List(Of libro_diario)
        ''' <summary>The ledger lines of the process.</summary>
        Public Property lst_libro_diario As List(Of libro_diario)
            Get
                ' The ledger lines are queried by the process id on first read and cached until a
                ' setter replaces them.
                If _lst_libro_diario Is Nothing Then _lst_libro_diario = ClsDatos.PorColumna(Of libro_diario)("libro_diario", "proceso_id", id)
                Return _lst_libro_diario
            End Get
            Set(value As List(Of libro_diario))
                _lst_libro_diario = value
            End Set
        End Property


        ''' <summary>Saves the process with the date and time it has now (an invoice's new date).</summary>
        Public Sub UpdateConFecha(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "proceso", conn, trn)
        End Sub
    End Class

End Namespace
