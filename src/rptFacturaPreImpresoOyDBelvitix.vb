Imports modEntities

''' <summary>
''' An invoice on the preprinted form: the header the form asks for (date, client, address,
''' CUIT or DNI, VAT condition, terms of sale) and a row for each line, with the total.
''' </summary>
Public Class rptFacturaPreImpresoOyDBelvitix
    Inherits Telerik.Reporting.Report

    Public Sub New(sesion As ClsVariablesSesion)
        DocumentName = "Factura " & sesion.Empresa.razonsocial
    End Sub

    Public Sub CargarDatos(f As factura)
        DocumentName = f.v_PrefijoTipoNro
        Dim ent = f.Entidad
        DataSource = (From l In f.lst_FacturaLinea
                      Select Fecha = f.fecha, Cliente = ent.ApeyNom, Domicilio = ent.domicilio, Localidad = ent.Localidad.nombre, CuitDni = ent.cuitOdni, CondicionIva = ent.iva,
                             CondicionVenta = f.vDetalleFormaPago, l.cantidad, l.descripcion, l.precio, Subtotal = l.v_Subtotal + l.vImporteIva, Total = f.v_TotalFactura).ToList
    End Sub

End Class
