Imports modEntities

Namespace Global.modWebServices

    ''' <summary>
    ''' Cobros con el QR de MercadoPago: la orden se pone en la caja QR de la sucursal y se espera
    ''' a que el comprador la pague.
    ''' </summary>
    Public Class mp_pago

        ''' <summary>
        ''' Pone la orden por el importe y espera el pago hasta el tiempo del parámetro; devuelve el
        ''' estado en que quedó ("approved" si se pagó). Un fallo del servicio va en strError.
        ''' </summary>
        Public Shared Function GenerarOrdenPago(fac As factura, importe As Decimal, ByRef strError As String) As mercadopago_responseJson
            Dim rta As New mercadopago_responseJson
            Try
                Dim caja = parametro.GetValor("MERCADOPAGO CAJA QR", "", "Caja QR de MercadoPago de la sucursal", ClsVariablesSesion.Instancia.Sucursal.id, ClsEnumerados.Acceso.Privado, "VENTA")
                Dim espera = CInt(parametro.GetValor("MERCADOPAGO ESPERA PAGO", "60", "Segundos que se espera el pago de una orden QR", ClsEnumerados.Acceso.Administrador, "VENTA"))
                rta.Id = MercadoPago.ServicioQR.CrearOrden(caja, fac.nro_factura, importe)
                Dim limite = Date.Now.AddSeconds(espera)
                Do
                    rta.Status = MercadoPago.ServicioQR.Estado(rta.Id)
                    If rta.Status <> "pending" OrElse Date.Now >= limite Then Exit Do
                    Application.DoEvents()
                    Threading.Thread.Sleep(200)
                Loop
            Catch ex As Exception
                strError = ex.Message
            End Try
            Return rta
        End Function

        ''' <summary>Devuelve al comprador una orden pagada.</summary>
        Public Shared Sub DevolverPago(rta As mercadopago_responseJson, ByRef strError As String)
            Try
                If Not MercadoPago.ServicioQR.Devolver(rta.Id) Then strError = "La orden " & rta.Id & " no tiene un pago para devolver."
            Catch ex As Exception
                strError = ex.Message
            End Try
        End Sub

    End Class

End Namespace
