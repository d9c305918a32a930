Imports modEntities

''' <summary>The coupon book of an invoice paid in instalments: a coupon (row) for each instalment, with its due date and amount.</summary>
Public Class rptChequeraFacturaVta
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Chequera " & sesion.Empresa.razonsocial
    End Sub

    Public Sub CargarDatos(f As factura)
        DocumentName = "Chequera " & f.nro_factura
        DataSource = (From c In libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, f.entidad_id, Nothing, False, f.nro_factura, Nothing)
                      Select Comprobante = f.v_PrefijoTipoNro, Cliente = f.Entidad.AyN, CuitDni = f.Entidad.cuitOdni, Domicilio = f.Entidad.domicilio,
                             Cuota = c.cuota_cuotas, c.vencimiento, Importe = c.debe, Saldo = c.saldo).ToList
    End Sub

End Class
