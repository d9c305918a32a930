Namespace Global.modEntities

    ''' <summary>Los valores que la base guarda para "sin dato" en cada tipo de columna.</summary>
    Public Class dbCOLUMNS

        ''' <summary>Una fecha sin dato es 1900-01-01; un número, 0; un texto, vacío; un lógico, False.</summary>
        Public Shared Function getDefaultValue(tipo As Type) As Object
            If tipo Is GetType(Date) Then Return New Date(1900, 1, 1)
            If tipo Is GetType(String) Then Return ""
            If tipo Is GetType(Boolean) Then Return False
            If tipo.IsValueType Then Return Activator.CreateInstance(tipo)
            Return Nothing
        End Function

    End Class

End Namespace
