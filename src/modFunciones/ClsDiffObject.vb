Namespace Global.modFunciones

    ''' <summary>Las diferencias entre dos objetos del mismo tipo en sus propiedades simples (texto, numeros, fechas).</summary>
    Public Class ClsDiffObject

        Private ReadOnly antes As Object
        Private ReadOnly despues As Object

        Public Sub New(antes As Object, despues As Object)
            Me.antes = antes
            Me.despues = despues
        End Sub

        ''' <summary>Una linea por propiedad que cambio: "nombre: antes -> despues"; vacio si no hay cambios.</summary>
        Public ReadOnly Property vDiferenciasEnLinea As String
            Get
                Dim simples = antes.GetType.GetProperties.Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters.Length = 0 AndAlso
                                                                      (p.PropertyType.IsPrimitive OrElse p.PropertyType.IsEnum OrElse {GetType(String), GetType(Decimal), GetType(Date)}.Contains(p.PropertyType)))
                Return String.Join(vbCrLf, simples.Where(Function(p) Not Equals(p.GetValue(antes), p.GetValue(despues))).
                                                   Select(Function(p) p.Name & ": " & CStr(p.GetValue(antes)) & " -> " & CStr(p.GetValue(despues))))
            End Get
        End Property

    End Class

End Namespace
