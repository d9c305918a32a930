Imports modEntities

''' <summary>A receipt in detail: a row for each instalment it paid, with the receipt's header and total, and how it was paid.</summary>
Public Class rptReciboDetallado
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Recibo " & sesion.Empresa.razonsocial
    End Sub

    ''' <summary>The receipt's rows; a duplicate says so in its title.</summary>
    Public Sub CargarDatos(r As recibo, duplicado As Boolean)
        DocumentName = If(duplicado, "DUPLICADO ", "") & "Recibo " & r.nro_recibo
        Dim cli = ClsDatos.PorId(Of entidad)("entidad", r.cliente_id)
        Dim detallePagos = String.Join(", ", r.lst_Pago.Select(Function(p) p.NombreFormaPago & " " & p.importe.ToString("C2")))
        DataSource = (From l In r.lst_ReciboLinea
                      Select Recibo = r.nro_recibo, Fecha = r.fechahora, Cliente = cli.AyN, CuitDni = cli.cuitOdni, l.comprobante, l.cuota, l.importe,
                             Total = r.v_total, Pagos = detallePagos, Anulado = r.anulado, r.observaciones).ToList
    End Sub

End Class
