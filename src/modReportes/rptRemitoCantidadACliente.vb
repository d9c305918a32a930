Imports modEntities

Namespace Global.modReportes

    ''' <summary>Los remitos a clientes: una fila por linea, con el remito y su destino.</summary>
    Public Class rptRemitoCantidadACliente
        Inherits Telerik.Reporting.Report

        Public Sub CargarDatos(sesion As ClsVariablesSesion, remitos As List(Of remito))
            DataSource = remitos.SelectMany(Function(r) r.lst_RemitoLinea.Select(Function(l) New With {.Remito = r.num_remito, .Cliente = r.v_Destino, .Descripcion = l.descripcion, .Cantidad = l.cantidad})).ToList
        End Sub

    End Class

End Namespace
