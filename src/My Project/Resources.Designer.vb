Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("base.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property buscar() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("buscar"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property persona() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("persona"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property categ() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("categ"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lock"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gastos() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gastos"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property star_on() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("star_on"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property star_off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("star_off"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property borrar() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("borrar"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notificaciones() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notificaciones"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hr_despachada() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hr_despachada"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disk"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property anterior() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("anterior"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property siguiente() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("siguiente"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ATENCION() As String
            Get
                Return ResourceManager.GetString("ATENCION")
            End Get
        End Property

        Friend ReadOnly Property ERROR_GUARDAR() As String
            Get
                Return ResourceManager.GetString("ERROR_GUARDAR")
            End Get
        End Property

        Friend ReadOnly Property EXITO_GUARDAR() As String
            Get
                Return ResourceManager.GetString("EXITO_GUARDAR")
            End Get
        End Property
    End Module
End Namespace
