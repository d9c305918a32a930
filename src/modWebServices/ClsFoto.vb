Imports modEntities

Namespace Global.modWebServices

    ''' <summary>Las fotos que se leen del servicio web de fotos (parámetro "USA WEBSERVICE FOTOS").</summary>
    Public Class ClsFoto

        ''' <summary>
        ''' Completa con la imagen del servicio las fotos de la lista (solo las que no la tienen,
        ''' con soloFaltantes); las que el servicio no tiene quedan como están.
        ''' </summary>
        Public Shared Sub GetWsFotos(fotos As List(Of foto), soloFaltantes As Boolean)
            For Each f In fotos.Where(Function(x) x.id > 0 AndAlso (Not soloFaltantes OrElse x.foto Is Nothing))
                Dim imagen = ServicioFotos.Fotos.Obtener(f.id)
                If imagen IsNot Nothing Then f.foto = imagen
            Next
        End Sub

    End Class

End Namespace
