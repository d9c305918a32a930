''' <summary>Una celda de un archivo CSV: su fila, su columna (orden y nombre) y su valor.</summary>
Public Class ObjetoFilaCsv
    Public Property filaOrden As Integer
    Public Property columnaOrden As Integer
    Public Property columnaNombre As String = ""
    Public Property valor As String = ""

    Public Function Clone() As ObjetoFilaCsv
        Return CType(MemberwiseClone(), ObjetoFilaCsv)
    End Function
End Class
