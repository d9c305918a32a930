''' <summary>
''' Data holder for a vehicle linked to a customer through cliente_id, with its driving metrics kept
''' as strings.
''' </summary>
Public Class VehiculoSiut
    Public Property id As Integer
    Public Property marca As String
    Public Property chapa As String
    Public Property cliente_id As Integer

    Public Property codigo As String
    Public Property distancia_conducida As String
    Public Property velocidad_promedio As String
    Public Property velocidad_maxima As String

End Class
