Namespace Global.modEntities

    ''' <summary>Un producto del catalogo; es_combo marca los que se venden como conjunto.</summary>
    Public Class producto
        Public Property id As Integer
        Public Property descripcion As String = ""
        Public Property es_combo As Boolean

        Public ReadOnly Property v_EsCombo As Boolean
            Get
                Return es_combo
            End Get
        End Property
    End Class

End Namespace
