Namespace Global.modEntities

    ''' <summary>Un rol de usuarios: agrupa permisos (rol_permiso) y recibe avisos.</summary>
    Public Class rol
        Public Property id As Integer
        Public Property nombre As String = ""

        ''' <summary>Datos adicionales, como "nombre=valor" por línea (PERMISOS, es_vendedor, filtrar_categoria_cliente).</summary>
        Public Property adicionales As String = ""

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        ''' <summary>True si alguno de los valores dados (separados por comas) está entre los del dato adicional.</summary>
        Public Function hasAdicional(nombre As String, valor As Object) As Boolean
            Dim propios = getAdicional(nombre).Split(","c).Select(Function(v) v.Trim).ToList
            Return Convert.ToString(valor).Split(","c).Any(Function(v) propios.Contains(v.Trim))
        End Function

        ''' <summary>Las categorías de clientes a las que se limita el rol (adicional filtrar_categoria_cliente); ninguna si no se limita.</summary>
        Public ReadOnly Property vLstClienteCategoria As List(Of cliente_categoria)
            Get
                Dim ids = getAdicional("filtrar_categoria_cliente").Split(","c).Select(Function(v) v.Trim).ToList
                Return ClsEnumerados.Instancia.lstClienteCategoria.FindAll(Function(c) ids.Contains(CStr(c.id)))
            End Get
        End Property
    End Class

End Namespace
