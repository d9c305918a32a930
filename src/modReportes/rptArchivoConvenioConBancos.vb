Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' El archivo de debito de un convenio con un banco (BCO CTES, N.B.CH., SRL CHACO): una fila
    ''' por cuota que fue al archivo (las de clientes con cuenta bancaria), con la fila de totales.
    ''' </summary>
    Public Class rptArchivoConvenioConBancos
        Inherits Telerik.Reporting.Report

        Private ReadOnly Sesion As ClsVariablesSesion

        Public Sub New(sesion As ClsVariablesSesion)
            Me.Sesion = sesion
        End Sub

        Public Sub CargarDatos(lineas As List(Of libro_diario), convenio As String, fechaGeneracion As Date, vencimientoBanco As Date, cantidadLineas As Integer)
            Dim dt As New DataTable(convenio)
            For Each c In {"Vencimiento", "Cliente", "DNI", "CBU", "Comprobante", "Cuota"}
                dt.Columns.Add(c)
            Next
            dt.Columns.Add("Importe", GetType(Decimal))
            For Each l In lineas.Where(Function(x) x.Entidad.lstEntidadCuenta.Count > 0)
                dt.Rows.Add(l.vencimiento.ToString("dd/MM/yyyy"), l.vClienteAyN, l.vDocumento, l.vCbuEntidad, l.comprobante, l.cuota_cuotas, l.v_Importe)
            Next
            ClsReportes.AgregarTotales(dt, "Cliente", "Importe")
            If dt.Rows.Count > 0 Then dt.Rows(dt.Rows.Count - 1)("Cliente") = "TOTAL: " & cantidadLineas & " lineas"
            DocumentName = String.Format("{0} {1:MM/yyyy}, vencimiento banco {2:dd/MM/yyyy}", convenio, fechaGeneracion, vencimientoBanco)
            DataSource = dt
        End Sub

    End Class

End Namespace
