' Stand-in for the photo web service (parameter "USA WEBSERVICE FOTOS") that the program's
' modWebServices.ClsFoto reads members' photos from. The service on this machine holds no
' photos: it answers every request with none.
Namespace ServicioFotos

    Public Class Fotos

        ''' <summary>The photo stored under that id; Nothing, as the service holds none.</summary>
        Public Shared Function Obtener(id As Integer) As Byte()
            Return Nothing
        End Function

    End Class

End Namespace
