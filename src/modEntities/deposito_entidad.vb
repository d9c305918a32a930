Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una entidad que usa un deposito (un vendedor y el cliente de su movil).</summary>
    Public Class deposito_entidad
        Public Property id As Integer
        Public Property deposito_id As Integer
        Public Property entidad_id As Integer

        Private _Deposito As deposito
        Public Property Deposito As deposito
            Get
                If _Deposito Is Nothing Then
                    _Deposito = New deposito
                    ClsDatos.Llenar(_Deposito, "SELECT * FROM deposito WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, deposito_id)
                End If
                Return _Deposito
            End Get
            Set(value As deposito)
                _Deposito = value
            End Set
        End Property

        Private _Entidad As entidad
        Public Property Entidad As entidad
            Get
                If _Entidad Is Nothing Then
                    _Entidad = New entidad
                    _Entidad.FillByEntidad(entidad_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Entidad
            End Get
            Set(value As entidad)
                _Entidad = value
            End Set
        End Property

        Public Shared Function FillListByEntidadIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of deposito_entidad)
            If ids.Count = 0 Then Return New List(Of deposito_entidad)
            Return ClsDatos.Lista(Of deposito_entidad)("SELECT * FROM deposito_entidad WHERE entidad_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                       conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>Si los depósitos de venta se eligen por el permiso (todos los permisos menos Todos).</summary>
        Public Shared Function FiltrarPermisoDepositos(permiso As ClsEnumerados.PermisoDeposito) As Boolean
            Return permiso <> ClsEnumerados.PermisoDeposito.Todos
        End Function

        ''' <summary>
        ''' Los depósitos de la lista que da el permiso: SoloStock, los que no son de reservados;
        ''' PorFormula, además, solo los del vendedor; Todos, todos.
        ''' </summary>
        Public Shared Function DepositosFiltrados(depositos As List(Of deposito), permiso As ClsEnumerados.PermisoDeposito, usuario_id As Integer) As List(Of deposito)
            If permiso = ClsEnumerados.PermisoDeposito.Todos Then Return depositos.ToList
            Dim propios = FillListByEntidadIds(New List(Of Integer) From {usuario_id}, ClsVariablesSesion.Instancia.getConn).Select(Function(de) de.deposito_id).ToList
            Return depositos.FindAll(Function(d) d.tipo <> "RESERVADO" AndAlso (permiso = ClsEnumerados.PermisoDeposito.SoloStock OrElse propios.Contains(d.id)))
        End Function
    End Class

End Namespace
