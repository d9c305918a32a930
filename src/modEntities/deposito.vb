Namespace Global.modEntities

    ''' <summary>Un deposito de una sucursal (tambien el movil de un vendedor, por su nro_deposito), con las entidades que lo usan.</summary>
    Public Class deposito
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property nro_deposito As Integer
        Public Property sucursal_id As Integer
        Public Property tipo As String = ""
        Public Property sector_id As Integer
        Public Property EstadoFila As String = ""

        ''' <summary>
        ''' Nothing means the entities have not been read yet. The getter reads them once and keeps
        ''' them, and assigning the property (even Nothing) replaces that cache.
        ''' </summary>
        Private _lst_DepositoEntidad As List(Of deposito_entidad)
        Public Property lst_DepositoEntidad As List(Of deposito_entidad)
            Get
                If _lst_DepositoEntidad Is Nothing Then
                    ' The query runs on the session's connection, not on a caller's transaction,
                    ' and filters by this depot's id, so id must be set before the first read.
                    _lst_DepositoEntidad = ClsDatos.Lista(Of deposito_entidad)("SELECT * FROM deposito_entidad WHERE deposito_id = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, id)
                End If
                Return _lst_DepositoEntidad
            End Get
            Set(value As List(Of deposito_entidad))
                _lst_DepositoEntidad = value
            End Set
        End Property

        Public Property descripcion As String = ""

        Public ReadOnly Property Sector As sector
            Get
                ' Not cached: every read of Sector queries the sector table again with the current
                ' sector_id.
                Return ClsDatos.PorId(Of sector)("sector", sector_id)
            End Get
        End Property

        ''' <summary>El número y el nombre del depósito ("1 - DEPOSITO CENTRAL").</summary>
        Public ReadOnly Property v_NombreDesc As String
            Get
                ' The concatenation turns the Integer into text, so nro_deposito 0 gives "0 - "
                ' followed by the name.
                Return nro_deposito & " - " & nombre
            End Get
        End Property
    End Class

End Namespace
