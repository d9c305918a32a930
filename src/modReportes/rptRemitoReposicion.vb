Imports modEntities

Namespace Global.modReportes

    ''' <summary>El remito (de reposicion o entre sucursales): su cabecera en cada fila y sus lineas, agrupadas por producto o una por unidad.</summary>
    Public Class rptRemitoReposicion
        Inherits Telerik.Reporting.Report

        ''' <summary>
        ''' Builds a DataTable in which every row repeats the remito's header and carries one output
        ''' line. With agrupado, lines are merged per product and origin/destination deposit pair;
        ''' otherwise each remito line becomes its own row.
        ''' </summary>
        Public Sub CargarDatos(remito As remito, agrupado As Boolean)
            Dim t As New DataTable("Remito")
            For Each c In {"Remito", "Fecha", "Origen", "Destino", "Código", "Descripción", "Cantidad", "Observaciones"}
                ' Only Cantidad is Decimal, so the report can sum it; every other column is text,
                ' including the date, which is formatted here.
                t.Columns.Add(c, If(c = "Cantidad", GetType(Decimal), GetType(String)))
            Next
            Dim lineas = remito.lst_RemitoLinea
            ' Grouped rows take their description and barcode from the group's first line and sum
            ' the quantities: two lines of one product between the same deposits, with 3 and 4,
            ' give one row of 7. Ungrouped rows show "stock id / barcode". Both leave the code
            ' empty when producto_stk_id is 0 or less.
            Dim filas = If(agrupado,
                           lineas.GroupBy(Function(l) New With {Key l.producto_id, Key l.deposito_origen_id, Key l.deposito_destino_id}).
                                  Select(Function(g) New With {.codigo = If(g.First.producto_stk_id > 0, g.First.Producto_Stk.cod_bar, ""), .descripcion = g.First.descripcion, .cantidad = g.Sum(Function(l) l.cantidad)}),
                           lineas.Select(Function(l) New With {.codigo = If(l.producto_stk_id > 0, l.producto_stk_id & " / " & l.Producto_Stk.cod_bar, ""), .descripcion = l.descripcion, .cantidad = l.cantidad}))
            For Each f In filas
                t.Rows.Add(remito.num_remito, remito.fechahora.ToString("dd/MM/yyyy HH:mm"), remito.v_Origen, remito.v_Destino, f.codigo, f.descripcion, f.cantidad, remito.observaciones)
            Next
            DataSource = t
        End Sub

    End Class

End Namespace
