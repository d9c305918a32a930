Imports modEntities

''' <summary>
''' The delivery note of an invoice or a prefactura: the client's data (observacion), and either a
''' single row with the description and quantity given or, without them, a row for each line;
''' with the declared value and the carrier.
''' </summary>
Public Class rptRemitoDistrBelvitix
    Inherits Telerik.Reporting.Report

    ''' <summary>comprobante is the factura or the prefactura.</summary>
    Public Sub CargarDatos(comprobante As Object, observacion As String, descripcion As String, cantidad As Integer, valorDeclarado As Decimal, transporte As String)
        Dim nro As String
        Dim fecha As Date
        Dim lineas As IEnumerable(Of Object)
        If TypeOf comprobante Is factura Then
            Dim f = CType(comprobante, factura)
            nro = f.v_PrefijoTipoNro
            fecha = f.fecha
            lineas = f.lst_FacturaLinea.Select(Function(l) CObj(New With {l.cantidad, l.descripcion}))
        Else
            Dim pf = CType(comprobante, prefactura)
            nro = pf.v_PrefijoNro
            fecha = pf.fecha
            lineas = pf.lst_PrefacturaLinea.Select(Function(l) CObj(New With {l.cantidad, l.descripcion}))
        End If
        DocumentName = "Remito de " & nro
        If descripcion <> "" Then lineas = {New With {.cantidad = CDec(cantidad), descripcion}}
        DataSource = lineas.Select(Function(l) New With {.Comprobante = nro, .Fecha = fecha, .Cliente = observacion, .Cantidad = CDec(l.cantidad), .Descripcion = CStr(l.descripcion),
                                                          .ValorDeclarado = valorDeclarado, .Transporte = transporte}).ToList
    End Sub

End Class
