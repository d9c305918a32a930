Namespace Global.modFunciones

    ''' <summary>What differs between two copies of an object: its public simple properties, one by one.</summary>
    Public Class ClsDiffObject

        ''' <summary>
        ''' Values are read with the properties of actual's type. If original is not of that type,
        ''' GetValue throws TargetException.
        ''' </summary>
        Private ReadOnly original As Object
        Private ReadOnly actual As Object

        Public Sub New(original As Object, actual As Object)
            Me.original = original
            Me.actual = actual
        End Sub

        ''' <summary>The changed properties in one line: "apellido: PEREZ -> PERES; domicilio: ...".</summary>
        Public ReadOnly Property vDiferenciasEnLinea As String
            Get
                Dim cambios As New List(Of String)
                ' Only readable properties without index parameters are compared.
                For Each p In actual.GetType.GetProperties.Where(Function(x) x.CanRead AndAlso x.GetIndexParameters.Length = 0)
                    Dim t = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                    ' Only primitives, String, Decimal and Date (or their nullable forms) pass, so
                    ' related objects and lists are not read and no lazy loads start.
                    If Not (t.IsPrimitive OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(Date)) Then Continue For
                    ' Read-only properties whose names start with "v" are skipped, but writable
                    ' ones are compared.
                    If p.Name.StartsWith("v") AndAlso Not p.CanWrite Then Continue For
                    If p.Name = "EstadoFila" OrElse p.Name.StartsWith("EstadoFila_") Then Continue For
                    ' Convert.ToString turns Nothing into "", so Nothing and "" count as equal.
                    ' For example, apellido changing from "PEREZ" to "PERES" adds "apellido: PEREZ
                    ' -> PERES".
                    Dim a = Convert.ToString(p.GetValue(original))
                    Dim b = Convert.ToString(p.GetValue(actual))
                    If a <> b Then cambios.Add(p.Name & ": " & a & " -> " & b)
                Next
                ' With no differences this returns "".
                Return String.Join("; ", cambios)
            End Get
        End Property

    End Class

End Namespace
