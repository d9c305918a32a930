' Stand-in for the photo web service (parameter "USA WEBSERVICE FOTOS") that the program's
' modWebServices.ClsFoto reads members' photos from. The service keeps its photos in the folder
' "fotos" of the user's home folder on this machine: the photo stored under an id is the file
' there named by the id (12001, 12001.jpg, ...); an id without a file has no photo.
Imports System.IO

Namespace ServicioFotos

    Public Class Fotos

        Private Shared ReadOnly Carpeta As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "fotos")

        ''' <summary>The photo stored under that id, as the file's bytes; Nothing when there is none.</summary>
        Public Shared Function Obtener(id As Integer) As Byte()
            If Not Directory.Exists(Carpeta) Then Return Nothing
            Dim archivo = Directory.GetFiles(Carpeta).FirstOrDefault(Function(a) Path.GetFileNameWithoutExtension(a) = CStr(id))
            Return If(archivo Is Nothing, Nothing, File.ReadAllBytes(archivo))
        End Function

    End Class

End Namespace
