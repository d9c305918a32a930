Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' El archivo de debito del Banco Nacion (debito inteligente): una fila por cuota que fue al
    ''' archivo, con la sucursal, el tipo y el numero de la cuenta (la del banco 011 si el cliente
    ''' tiene varias) y la factura, y la fila de totales.
    ''' </summary>
    Public Class rptArchivoConvenioConBancoNacionInteligente
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        Public Sub CargarDatos(lineas As List(Of libro_diario), convenio As String, fechaGeneracion As Date, cantidadLineas As Integer, vencimientoBanco As Date)
            Dim dt As New DataTable(convenio)
            For Each c In {"Cliente", "DNI", "Sucursal", "Tipo", "Cuenta", "Factura", "Cuota"}
                dt.Columns.Add(c)
            Next
            dt.Columns.Add("Importe", GetType(Decimal))
            For Each l In lineas.Where(Function(x) x.Entidad.lstEntidadCuenta.Count > 0)
                Dim cta = If(l.Entidad.lstEntidadCuenta.Find(Function(x) x.v_cbuBanco = "011"), l.Entidad.lstEntidadCuenta.First)
                dt.Rows.Add(l.vClienteAyN, l.vDocumento, cta.v_cbuSucursal, If(cta.tipo = "CUENTA CORRIENTE", "CC", "CA"), cta.v_cbuCuentaNro,
                            l.Proceso.Factura.id, l.cuota_cuotas, l.v_Importe)
            Next
            ClsReportes.AgregarTotales(dt, "Cliente", "Importe")
            If dt.Rows.Count > 0 Then dt.Rows(dt.Rows.Count - 1)("Cliente") = "TOTAL: " & cantidadLineas & " lineas"
            DocumentName = String.Format("{0} {1:MM/yyyy}, vencimiento banco {2:dd/MM/yyyy}", convenio, fechaGeneracion, vencimientoBanco)
            DataSource = dt
        End Sub

    End Class

End Namespace
