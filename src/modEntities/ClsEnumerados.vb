Namespace Global.modEntities

    ''' <summary>Las listas fijas del sistema, leidas de la base una vez por sesion.</summary>
    Public Class ClsEnumerados

        Private Shared _Instancia As ClsEnumerados
        Public Shared Property Instancia As ClsEnumerados
            Get
                If _Instancia Is Nothing Then _Instancia = New ClsEnumerados
                Return _Instancia
            End Get
            Set(value As ClsEnumerados)
                _Instancia = value
            End Set
        End Property

        ''' <summary>Quien puede ver o cambiar un parametro.</summary>
        Public Enum Acceso
            Administrador
            Privado
            RESTRINGIDO
            SOLO_LECTURA
        End Enum

        Private _Formas_Pago As List(Of forma_pago)
        Public ReadOnly Property Formas_Pago As List(Of forma_pago)
            Get
                If _Formas_Pago Is Nothing Then _Formas_Pago = Leer(Of forma_pago)("SELECT * FROM forma_pago ORDER BY id")
                Return _Formas_Pago
            End Get
        End Property

        Private _lst_Sucursal As List(Of sucursal)
        Public ReadOnly Property lst_Sucursal As List(Of sucursal)
            Get
                If _lst_Sucursal Is Nothing Then _lst_Sucursal = Leer(Of sucursal)("SELECT * FROM sucursal ORDER BY id")
                Return _lst_Sucursal
            End Get
        End Property

        Private _lst_Moneda As List(Of moneda)
        Public ReadOnly Property lst_Moneda As List(Of moneda)
            Get
                If _lst_Moneda Is Nothing Then _lst_Moneda = Leer(Of moneda)("SELECT * FROM moneda ORDER BY id")
                Return _lst_Moneda
            End Get
        End Property

        Private _Cuentas As List(Of cuenta)
        Public ReadOnly Property Cuentas As List(Of cuenta)
            Get
                If _Cuentas Is Nothing Then _Cuentas = Leer(Of cuenta)("SELECT * FROM cuenta ORDER BY id")
                Return _Cuentas
            End Get
        End Property

        Private Shared Function Leer(Of T As New)(sql As String) As List(Of T)
            Return ClsDatos.Lista(Of T)(sql, ClsVariablesSesion.Instancia.getConn)
        End Function

        Private _lst_Rubro As List(Of rubro)
        Public ReadOnly Property lst_Rubro As List(Of rubro)
            Get
                If _lst_Rubro Is Nothing Then _lst_Rubro = Leer(Of rubro)("SELECT * FROM rubro ORDER BY id")
                Return _lst_Rubro
            End Get
        End Property

    End Class

End Namespace
