Imports modEntities

Namespace Global.modCompras

    ''' <summary>Las lineas de un remito para mostrarlas: agrupadas por producto o una por unidad.</summary>
    Public Class ClsRemitosProveedor

        Public Property Remito As remito

        ''' <summary>
        ''' Agrupadas: una por producto y depositos, con la cantidad sumada; si no, una por linea,
        ''' con su unidad de stock.
        ''' </summary>
        Public Function getRemitoLineas(agrupado As Boolean) As List(Of Global.base.remitoLineaViewModel)
            Dim ids As New List(Of Integer) From {Remito.id}
            Dim lineas = If(agrupado, remito_linea.FillListByRemitoIdsAgrupado(ids), remito_linea.FillListByRemitoIds(ids, ClsVariablesSesion.Instancia.getConn))
            Dim productos = producto_stk.FillListByIds(lineas.Select(Function(l) l.producto_stk_id).Where(Function(x) x > 0).Distinct.ToList, ClsVariablesSesion.Instancia.getConn)
            Return lineas.Select(Function(l) New Global.base.remitoLineaViewModel With {
                                     .producto_id = l.producto_id, .producto_stk_id = l.producto_stk_id, .cantidad = l.cantidad, .descripcion = l.descripcion,
                                     .codigo = If(productos.Find(Function(ps) ps.id = l.producto_stk_id)?.cod_bar, ProductoCodigo(l.producto_id)),
                                     .deposito_origen = l.Deposito_Origen.nombre, .deposito_destino = l.Deposito_Destino.nombre}).ToList
        End Function

        Private Function ProductoCodigo(producto_id As Integer) As String
            Dim p As New producto
            p.FillByproducto(producto_id, ClsVariablesSesion.Instancia.getConn)
            Return p.cod_bar
        End Function

    End Class

End Namespace
