Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("server=127.0.0.1;port=3306;database=enterprise;user id=enterprise;password=enterprise;charset=utf8mb4")>
        Public Property ConnectionString() As String
            Get
                Return CType(Me("ConnectionString"), String)
            End Get
            Set(value As String)
                Me("ConnectionString") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property UsuarioId() As Integer
            Get
                Return CType(Me("UsuarioId"), Integer)
            End Get
            Set(value As Integer)
                Me("UsuarioId") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property SucursalId() As Integer
            Get
                Return CType(Me("SucursalId"), Integer)
            End Get
            Set(value As Integer)
                Me("SucursalId") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ImpresoraEtiqueta() As String
            Get
                Return CType(Me("ImpresoraEtiqueta"), String)
            End Get
            Set(value As String)
                Me("ImpresoraEtiqueta") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.base.My.MySettings
            Get
                Return Global.base.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
