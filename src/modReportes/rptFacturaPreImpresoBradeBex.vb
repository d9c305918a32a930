Imports modEntities

Namespace Global.modReportes

    ''' <summary>Invoices printed on preprinted forms: a row for each line of each invoice, with its header and total.</summary>
    Public Class rptFacturaPreImpresoBradeBex
        Inherits Telerik.Reporting.Report

        Public Sub New(sesion As ClsVariablesSesion)
            DocumentName = "Facturas " & sesion.Empresa.razonsocial
        End Sub

        Public Sub CargarDatos(lst As List(Of factura))
            DataSource = (From f In lst From l In f.lst_FacturaLinea
                          Select f.nro_factura, f.tipo, f.fecha, Cliente = f.Entidad.AyN, CuitDni = f.Entidad.cuitOdni, Domicilio = f.Entidad.domicilio,
                                 l.cantidad, l.descripcion, l.precio, l.bonificacion, Subtotal = l.v_Subtotal, Total = f.v_TotalFactura,
                                 Observacion = If(f.getAdicional("imprimir_observaciones") = "1", f.observacion, "")).ToList
        End Sub

    End Class

End Namespace
