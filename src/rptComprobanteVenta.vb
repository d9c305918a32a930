Imports modEntities

''' <summary>A sales voucher (an invoice, or a prefactura): a row for each line, with its header and total; without prices where asked.</summary>
Public Class rptComprobanteVenta
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Comprobante de venta " & sesion.Empresa.razonsocial
    End Sub

    Public Sub CargarDatos(f As factura, sinPrecios As Boolean, pf As prefactura)
        ' An invoice takes precedence over the prefactura; with both Nothing the DataSource is
        ' left as it was.
        If f IsNot Nothing Then
            ' One row per line, with the header fields repeated on each; sinPrecios sets price,
            ' subtotal and total to Nothing so they print blank, and Subtotal is the line's
            ' subtotal plus its VAT.
            DataSource = (From l In f.lst_FacturaLinea
                          Select Comprobante = f.tipo & " " & f.nro_factura, f.fecha, Cliente = f.Entidad.AyN, CuitDni = f.Entidad.cuitOdni, l.cantidad, l.descripcion,
                                 precio = If(sinPrecios, CType(Nothing, Decimal?), l.precio), Subtotal = If(sinPrecios, CType(Nothing, Decimal?), l.v_Subtotal + l.vImporteIva),
                                 Total = If(sinPrecios, CType(Nothing, Decimal?), f.v_TotalFactura), CAE = f.v_CAE, VtoCAE = f.getAdicional("fe_vto_cae")).ToList
        ElseIf pf IsNot Nothing Then
            ' Prefactura rows carry no CuitDni, CAE or VtoCAE values, and the client name comes
            ' from v_ClienteAyN rather than from an entity.
            DataSource = (From l In pf.lst_PrefacturaLinea
                          Select Comprobante = "PREVENTA " & pf.v_PrefijoNro, pf.fecha, Cliente = pf.v_ClienteAyN, l.cantidad, l.descripcion,
                                 precio = If(sinPrecios, CType(Nothing, Decimal?), l.precio), Subtotal = If(sinPrecios, CType(Nothing, Decimal?), l.v_Subtotal + l.vImporteIva),
                                 Total = If(sinPrecios, CType(Nothing, Decimal?), pf.v_Total)).ToList
        End If
    End Sub

End Class
