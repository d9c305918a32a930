Imports modEntities

Namespace Global.modWebServices.paypertic

    ''' <summary>Cobros de facturas por PAGOTIC: la solicitud de pago y su devolución.</summary>
    Public Module ClsPagoTic

        ''' <summary>
        ''' Pide al cliente el importe del pago y espera que lo pague, hasta el tiempo del
        ''' parámetro. Pagado, lo suma a las notificaciones y devuelve True; si no, lo avisa y
        ''' devuelve False.
        ''' </summary>
        Public Function RealizarPagoDeFactura(fac As factura, pag As pago, notificaciones As List(Of notificacion_pago)) As Boolean
            Try
                Dim espera = CInt(parametro.GetValor("PAGOTIC ESPERA PAGO", "60", "Segundos que se espera el pago de una solicitud PAGOTIC", ClsEnumerados.Acceso.Administrador, "VENTA"))
                Dim id = PagoTic.ServicioPagos.CrearSolicitud(fac.Entidad.nro_documento, fac.nro_factura, pag.vImportePeso)
                Dim limite = Date.Now.AddSeconds(espera)
                Dim estado As String
                Do
                    estado = PagoTic.ServicioPagos.Estado(id)
                    If estado <> "pending" OrElse Date.Now >= limite Then Exit Do
                    Application.DoEvents()
                    Threading.Thread.Sleep(200)
                Loop
                If estado <> "approved" Then
                    MessageBox.Show("El pago por PAGOTIC de " & pag.vImportePeso.ToString("C2") & " no fue acreditado.", "PAGOTIC", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                notificaciones.Add(New notificacion_pago With {.id = id, .importe = pag.vImportePeso, .estado = estado})
                Return True
            Catch ex As Exception
                MessageBox.Show("Ocurrió un error al intentar cobrar por PAGOTIC." & vbNewLine & ex.Message, "PAGOTIC", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try
        End Function

        ''' <summary>Revierte los pagos PAGOTIC hechos para la factura.</summary>
        Public Sub RealizarDevolucionPagoFactura(fac As factura, notificaciones As List(Of notificacion_pago))
            For Each n In notificaciones
                If PagoTic.ServicioPagos.Revertir(n.id) Then n.estado = "reverted"
            Next
        End Sub

    End Module

End Namespace
