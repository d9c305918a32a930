Imports modEntities

''' <summary>The coupon book of an invoice paid in instalments: a coupon (row) for each instalment it charged, with its due date, amount and what is still owed.</summary>
Public Class rptChequeraFacturaVta
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Chequera " & sesion.Empresa.razonsocial
    End Sub

    Public Sub CargarDatos(f As factura)
        DocumentName = "Chequera " & f.nro_factura
        Dim saldos = libro_diario.FillListByCuotasCliente(ClsVariablesSesion.Instancia.getConn, f.entidad_id, Nothing, False, f.nro_factura, Nothing)
        DataSource = (From c In ClsDatos.Lista(Of libro_diario)("SELECT * FROM libro_diario WHERE proceso_id = @p0 AND cuota > 0 AND debe > 0 ORDER BY cuota", ClsVariablesSesion.Instancia.getConn, f.proceso_id)
                      Select Comprobante = f.v_PrefijoTipoNro, Cliente = f.Entidad.AyN, CuitDni = f.Entidad.cuitOdni, Domicilio = f.Entidad.domicilio,
                             Cuota = c.cuota_cuotas, c.vencimiento, Importe = c.debe,
                             Saldo = saldos.Where(Function(s) s.cuenta_id = c.cuenta_id AndAlso s.cuota = c.cuota).Sum(Function(s) s.saldo)).ToList
    End Sub

End Class
