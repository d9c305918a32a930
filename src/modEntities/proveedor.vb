Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Un proveedor: la entidad a la que se le compra (o un vendedor al que se le pagan
    ''' comisiones), con su razon social y legajo. Su cuenta corriente se lleva en libro_diario,
    ''' en la cuenta de proveedores (parametro CUENTA_PROVEEDORES): las facturas al haber, los
    ''' pagos al debe.
    ''' </summary>
    Public Class proveedor
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property razon_social As String = ""
        Public Property legajo As String = ""
        Public Property codigo As String = ""
        ''' <summary>"N" para insertar, "M" para actualizar (ClsEntidades.UpdateProveedor).</summary>
        Public Property EstadoFila As String = ""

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

        ''' <summary>La razon social; si no tiene, el apellido y nombre de la entidad.</summary>
        Public ReadOnly Property v_ProveedorAyN As String
            Get
                Return If(razon_social <> "", razon_social, Entidad.AyN)
            End Get
        End Property

        ''' <summary>True si la entidad del proveedor es tambien un usuario del sistema (un vendedor).</summary>
        Public ReadOnly Property v_EsUsuario As Boolean
            Get
                Return CInt(ClsDatos.Escalar("SELECT COUNT(*) FROM usuario WHERE entidad_id = @p0", ClsVariablesSesion.Instancia.getConn, entidad_id)) > 0
            End Get
        End Property

        ''' <summary>La cuenta contable de la cuenta corriente de los proveedores.</summary>
        Public Shared ReadOnly Property CuentaCtaCte As Integer
            Get
                Return CInt(parametro.GetValor("CUENTA_PROVEEDORES", "8001", "Cuenta corriente de los proveedores"))
            End Get
        End Property

        ''' <summary>Lo que se le debe al proveedor: facturas (haber) menos pagos (debe) en su cuenta corriente.</summary>
        Public Function Saldo() As Decimal
            Return CDec(ClsDatos.Escalar("SELECT IFNULL(SUM(haber - debe), 0) FROM libro_diario WHERE entidad_id = @p0 AND cuenta_id = @p1",
                                         ClsVariablesSesion.Instancia.getConn, entidad_id, CuentaCtaCte))
        End Function

        ''' <summary>Los proveedores cuya razon social (o apellido y nombre) contiene el filtro y, si se da, con ese legajo.</summary>
        Public Shared Function FillListByFiltro(filtro As String, legajo As String, conn As MySqlConnection) As List(Of proveedor)
            Return ClsDatos.Lista(Of proveedor)("SELECT p.* FROM proveedor p JOIN entidad e ON e.id = p.entidad_id" &
                                                " WHERE CONCAT_WS(' ', p.razon_social, e.apellido, e.nombre) LIKE CONCAT('%', @p0, '%') AND (@p1 = '' OR p.legajo = @p1)" &
                                                " ORDER BY p.razon_social", conn, If(filtro, ""), If(legajo, ""))
        End Function

        Public Sub Insert(conn As MySqlConnection, trn As MySqlTransaction)
            id = ClsDatos.Insertar(Me, "proveedor", conn, trn)
        End Sub

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "proveedor", conn, trn)
        End Sub
    End Class

End Namespace
