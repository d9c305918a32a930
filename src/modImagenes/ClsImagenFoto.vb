Imports modEntities

Namespace Global.modImagenes

    ''' <summary>Stores the photos of an entity or a product as the screens leave them.</summary>
    Public Class ClsImagenFoto
        Inherits ClsMain

        ''' <summary>In the session's transaction: "D" deleted, "N" and "U" stored, the rest as they are.</summary>
        Public Sub PersistirFotos(lst As List(Of foto))
            For Each f In lst
                If f.EstadoFila = "D" Then
                    f.Delete(getConn, gettrn)
                ElseIf f.EstadoFila = "N" OrElse f.EstadoFila = "U" Then
                    f.InsertUpdate(getConn, gettrn)
                    f.EstadoFila = ""
                End If
            Next
        End Sub

    End Class

End Namespace
