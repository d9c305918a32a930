' Stand-in for MercadoPago's QR payment service (the remote side that the program's
' modWebServices.mp_pago talks to): it keeps the orders it is given on this machine. A payment
' service stand-in answers that nothing was paid: an order stays "pending" until a test's own
' call to MarcarPagada approves it.
Namespace MercadoPago

    ''' <summary>The QR orders of one point of sale, as the remote service keeps them.</summary>
    Public Class ServicioQR

        Private Class Orden
            Public Referencia As String
            Public Importe As Decimal
            Public Estado As String
        End Class

        Private Shared ReadOnly Ordenes As New Dictionary(Of String, Orden)
        Private Shared ultimo As Long

        ''' <summary>Places an order for the amount on the QR of the point of sale; returns its id.</summary>
        Public Shared Function CrearOrden(cajaQR As String, referencia As String, importe As Decimal) As String
            If String.IsNullOrWhiteSpace(cajaQR) Then Throw New ArgumentException("La caja QR no está configurada.")
            If importe <= 0 Then Throw New ArgumentException("El importe de la orden debe ser mayor que cero.")
            SyncLock Ordenes
                ultimo += 1
                Dim id = cajaQR & "-" & ultimo
                Ordenes(id) = New Orden With {.Referencia = referencia, .Importe = importe, .Estado = "pending"}
                Return id
            End SyncLock
        End Function

        ''' <summary>The order's state: "pending", "approved" or "refunded"; "not_found" for an unknown id.</summary>
        Public Shared Function Estado(id As String) As String
            SyncLock Ordenes
                Return If(Ordenes.ContainsKey(id), Ordenes(id).Estado, "not_found")
            End SyncLock
        End Function

        ''' <summary>Refunds an approved order; False when there is nothing paid to return.</summary>
        Public Shared Function Devolver(id As String) As Boolean
            SyncLock Ordenes
                If Not Ordenes.ContainsKey(id) OrElse Ordenes(id).Estado <> "approved" Then Return False
                Ordenes(id).Estado = "refunded"
                Return True
            End SyncLock
        End Function

        ''' <summary>For tests only: the buyer pays the order.</summary>
        Public Shared Sub MarcarPagada(id As String)
            SyncLock Ordenes
                If Ordenes.ContainsKey(id) Then Ordenes(id).Estado = "approved"
            End SyncLock
        End Sub

    End Class

End Namespace
