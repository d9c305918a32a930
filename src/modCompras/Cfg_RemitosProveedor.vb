Namespace Global.modCompras

    ''' <summary>Como trabaja la pestaña de remitos de un proveedor: la eleccion de quien la abre.</summary>
    Public Class Cfg_RemitosProveedor

        ''' <summary>
        ''' Each of these enums has a single member, so that member is also its default value, 0.
        ''' </summary>
        Public Enum cfg_tipoDeProducto
            productos
        End Enum
        Public Enum cfg_proyecto
            ventas
        End Enum
        Public Enum cfg_generarFacturaAPartirDeRemito
            routinary
        End Enum
        Public Enum cfg_utilizaRemitosValorizados
            NO
        End Enum

        ''' <summary>
        ''' Read-only auto-properties can be assigned only in the constructor, so a configuration
        ''' stays fixed once it is built.
        ''' </summary>
        Public ReadOnly Property tipoDeProducto As cfg_tipoDeProducto
        Public ReadOnly Property proyecto As cfg_proyecto
        Public ReadOnly Property generarFacturaAPartirDeRemito As cfg_generarFacturaAPartirDeRemito
        Public ReadOnly Property utilizaRemitosValorizados As cfg_utilizaRemitosValorizados

        ''' <summary>
        ''' This is the only constructor: all four settings must be given, and none is defaulted or
        ''' checked.
        ''' </summary>
        Public Sub New(tipoDeProducto As cfg_tipoDeProducto, proyecto As cfg_proyecto, generarFacturaAPartirDeRemito As cfg_generarFacturaAPartirDeRemito,
                       utilizaRemitosValorizados As cfg_utilizaRemitosValorizados)
            Me.tipoDeProducto = tipoDeProducto
            Me.proyecto = proyecto
            Me.generarFacturaAPartirDeRemito = generarFacturaAPartirDeRemito
            Me.utilizaRemitosValorizados = utilizaRemitosValorizados
        End Sub

    End Class

End Namespace
