' Stand-in for PAGOTIC (paypertic), the remote payment service that the program's
' modWebServices.paypertic client charges invoices through. It keeps the payment requests it is
' given on this machine. A payment service stand-in answers that nothing was paid: every
' request stays "pending".
Namespace PagoTic

    ''' <summary>The payment requests, as the remote service keeps them.</summary>
    Public Class ServicioPagos

        Private Class Solicitud
            Public Referencia As String
            Public Importe As Decimal
            Public Estado As String
        End Class

        Private Shared ReadOnly Solicitudes As New Dictionary(Of String, Solicitud)
        Private Shared ultimo As Long

        ''' <summary>Asks the payer (by document) for the amount; returns the request's id.</summary>
        Public Shared Function CrearSolicitud(documento As String, referencia As String, importe As Decimal) As String
            If String.IsNullOrWhiteSpace(documento) Then Throw New ArgumentException("El pagador no tiene documento.")
            If importe <= 0 Then Throw New ArgumentException("El importe debe ser mayor que cero.")
            SyncLock Solicitudes
                ultimo += 1
                Dim id = "PT" & ultimo.ToString("000000")
                Solicitudes(id) = New Solicitud With {.Referencia = referencia, .Importe = importe, .Estado = "pending"}
                Return id
            End SyncLock
        End Function

        ''' <summary>The request's state: "pending", "approved" or "reverted"; "not_found" for an unknown id.</summary>
        Public Shared Function Estado(id As String) As String
            SyncLock Solicitudes
                Return If(Solicitudes.ContainsKey(id), Solicitudes(id).Estado, "not_found")
            End SyncLock
        End Function

        ''' <summary>Reverts an approved payment; False when there is nothing paid to revert.</summary>
        Public Shared Function Revertir(id As String) As Boolean
            SyncLock Solicitudes
                If Not Solicitudes.ContainsKey(id) OrElse Solicitudes(id).Estado <> "approved" Then Return False
                Solicitudes(id).Estado = "reverted"
                Return True
            End SyncLock
        End Function

    End Class

End Namespace
