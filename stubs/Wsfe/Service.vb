' Stand-in for the tax authority's electronic invoicing web service (WSFE v1, its "Service"
' proxy): it answers here, with no network, what the program asks of it. Each point of sale and
' voucher type keeps its last authorized number in memory, from 0 when the program starts; a
' request for the next number is approved with a CAE due in ten days, any other is rejected.

Namespace wsfev1

    ''' <summary>
    ''' Answers the invoicing calls from memory: FECompUltimoAutorizado reads and FECAESolicitar
    ''' advances one counter per CUIT, point of sale and voucher type, shared by every Service
    ''' instance, so a caller sends the read number plus one. Token and Sign are never read, unlike
    ''' the real service, which checks them.
    ''' </summary>
    Public Class FEAuthRequest
        Public Property Token As String
        Public Property Sign As String
        Public Property Cuit As Long
    End Class

    Public Class Err
        Public Property Code As Integer
        Public Property Msg As String
    End Class

    Public Class DummyResponse
        Public Property AppServer As String
        Public Property DbServer As String
        Public Property AuthServer As String
    End Class

    Public Class FERecuperaLastCbteResponse
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
        Public Property CbteNro As Integer
    End Class

    Public Class AlicIva
        Public Property Id As Integer
        Public Property BaseImp As Double
        Public Property Importe As Double
    End Class

    Public Class FECAECabRequest
        Public Property CantReg As Integer
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
    End Class

    Public Class FECAEDetRequest
        Public Property Concepto As Integer
        Public Property DocTipo As Integer
        Public Property DocNro As Long
        Public Property CbteDesde As Long
        Public Property CbteHasta As Long
        Public Property CbteFch As String
        Public Property ImpTotal As Double
        Public Property ImpTotConc As Double
        Public Property ImpNeto As Double
        Public Property ImpOpEx As Double
        Public Property ImpIVA As Double
        Public Property ImpTrib As Double
        Public Property MonId As String
        Public Property MonCotiz As Double
        Public Property Iva As AlicIva()
    End Class

    Public Class FECAERequest
        Public Property FeCabReq As FECAECabRequest
        Public Property FeDetReq As FECAEDetRequest()
    End Class

    Public Class FECAECabResponse
        Public Property Cuit As Long
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
        Public Property FchProceso As String
        Public Property CantReg As Integer
        Public Property Resultado As String
    End Class

    Public Class Obs
        Public Property Code As Integer
        Public Property Msg As String
    End Class

    Public Class FECAEDetResponse
        Public Property Concepto As Integer
        Public Property DocTipo As Integer
        Public Property DocNro As Long
        Public Property CbteDesde As Long
        Public Property CbteHasta As Long
        Public Property CbteFch As String
        Public Property Resultado As String
        Public Property CAE As String
        Public Property CAEFchVto As String
        Public Property Observaciones As Obs()
    End Class

    Public Class FECAEResponse
        Public Property FeCabResp As FECAECabResponse
        Public Property FeDetResp As FECAEDetResponse()
        Public Property Errors As Err()
    End Class

    Public Class Service

        Private Shared ReadOnly Ultimos As New Dictionary(Of String, Long)

        ''' <summary>Where the service is (kept, not called).</summary>
        Public Property Url As String

        Public Function FEDummy() As DummyResponse
            ' Always all OK and with no call made, whereas the real service reports each server's
            ' actual state.
            Return New DummyResponse With {.AppServer = "OK", .DbServer = "OK", .AuthServer = "OK"}
        End Function

        Public Function FECompUltimoAutorizado(auth As FEAuthRequest, ptoVta As Integer, cbteTipo As Integer) As FERecuperaLastCbteResponse
            SyncLock Ultimos
                Dim n As Long = 0
                Ultimos.TryGetValue(Clave(auth, ptoVta, cbteTipo), n)
                Return New FERecuperaLastCbteResponse With {.PtoVta = ptoVta, .CbteTipo = cbteTipo, .CbteNro = CInt(n)}
            End SyncLock
        End Function

        Public Function FECAESolicitar(auth As FEAuthRequest, req As FECAERequest) As FECAEResponse
            Dim hoy = Date.Today
            Dim cab = req.FeCabReq
            Dim resp As New FECAEResponse With {.FeCabResp = New FECAECabResponse With {.Cuit = auth.Cuit, .PtoVta = cab.PtoVta, .CbteTipo = cab.CbteTipo,
                                                                                         .FchProceso = hoy.ToString("yyyyMMdd"), .CantReg = cab.CantReg}}
            Dim detalles As New List(Of FECAEDetResponse)
            SyncLock Ultimos
                Dim clave = Me.Clave(auth, cab.PtoVta, cab.CbteTipo)
                For Each d In req.FeDetReq
                    Dim ultimo As Long = 0
                    Ultimos.TryGetValue(clave, ultimo)
                    Dim r As New FECAEDetResponse With {.Concepto = d.Concepto, .DocTipo = d.DocTipo, .DocNro = d.DocNro, .CbteDesde = d.CbteDesde, .CbteHasta = d.CbteHasta, .CbteFch = d.CbteFch}
                    If d.CbteDesde <> ultimo + 1 Then
                        r.Resultado = "R"
                        r.Observaciones = {New Obs With {.Code = 10016, .Msg = "El numero de comprobante informado debe ser el siguiente al ultimo autorizado (" & (ultimo + 1) & ")."}}
                    ElseIf Math.Abs(d.ImpTotal - (d.ImpNeto + d.ImpIVA + d.ImpTotConc + d.ImpOpEx + d.ImpTrib)) > 0.01 Then
                        r.Resultado = "R"
                        r.Observaciones = {New Obs With {.Code = 10048, .Msg = "El importe total no es la suma de sus partes."}}
                    Else
                        r.Resultado = "A"
                        ' Not a CAE issued by the authority: it is built from the date, point of
                        ' sale, type and number, so 2026-10-01, point 9, type 6 and number 1234
                        ' give 72610010906234.
                        r.CAE = "7" & hoy.ToString("yyMMdd") & cab.PtoVta.ToString("00") & cab.CbteTipo.ToString("00") & (d.CbteDesde Mod 1000).ToString("000")
                        r.CAEFchVto = hoy.AddDays(10).ToString("yyyyMMdd")
                        Ultimos(clave) = d.CbteDesde
                    End If
                    detalles.Add(r)
                Next
            End SyncLock
            resp.FeDetResp = detalles.ToArray
            resp.FeCabResp.Resultado = If(detalles.All(Function(x) x.Resultado = "A"), "A", If(detalles.Any(Function(x) x.Resultado = "A"), "P", "R"))
            Return resp
        End Function

        Private Function Clave(auth As FEAuthRequest, ptoVta As Integer, cbteTipo As Integer) As String
            Return auth.Cuit & "-" & ptoVta & "-" & cbteTipo
        End Function

    End Class

End Namespace
