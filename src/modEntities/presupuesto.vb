Namespace Global.modEntities

    ''' <summary>Un presupuesto a un cliente, con sus líneas.</summary>
    Public Class presupuesto
        ''' <summary>
        ''' Holds a quote and lazily loads its lines and its client over the session's connection.
        ''' Both are cached after the first read and have no setter, so changes to id or entidad_id
        ''' afterwards are not reflected.
        ''' </summary>
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property sucursal_id As Integer
        Public Property usuario_id As Integer
        Public Property fecha As Date
        Public Property observaciones As String = ""

        Private _lstPresupuestoLinea As List(Of presupuesto_linea)
        Public ReadOnly Property lstPresupuestoLinea As List(Of presupuesto_linea)
            Get
                If _lstPresupuestoLinea Is Nothing Then _lstPresupuestoLinea = ClsDatos.PorColumna(Of presupuesto_linea)("presupuesto_linea", "presupuesto_id", id)
                Return _lstPresupuestoLinea
            End Get
        End Property

        Private _Cliente As cliente
        Public ReadOnly Property Cliente As cliente
            Get
                ' Reuses the list lookup with a single id. When no client is found, a blank
                ' cliente is returned, so callers never get Nothing.
                If _Cliente Is Nothing Then _Cliente = If(cliente.FillListByClienteIds(New List(Of Integer) From {entidad_id}, ClsVariablesSesion.Instancia.getConn).FirstOrDefault, New cliente)
                Return _Cliente
            End Get
        End Property
    End Class

End Namespace
