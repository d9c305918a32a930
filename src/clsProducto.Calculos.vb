Imports modEntities

Partial Public Class ClsProducto

    ''' <summary>
    ''' Guarda los componentes del precio del producto si alguno cambio respecto de los guardados
    ''' en la empresa de la sesion: los guardados pasan al historico y se reemplazan, en todas las
    ''' empresas, por los del producto, con esa hora (como en ClsRemito). Devuelve True si guardo.
    ''' En la transaccion abierta.
    ''' </summary>
    Public Function ActualizarProductosCalculos(Prod As producto, fechaHora As Date) As Boolean
        Dim guardados = producto_calculo.FillListByProductoEmpresaSesion(Prod.id, getConn, 0)
        Dim clave = Function(lst As IEnumerable(Of producto_calculo)) String.Join(";", lst.OrderBy(Function(pc) pc.tipo_producto_calculo_id).Select(Function(pc) pc.tipo_producto_calculo_id & "=" & pc.importe.ToString("0.00##")))
        If clave(guardados) = clave(Prod.lstProductoCalculo) Then Return False

        For Each pc In guardados
            For Each emp In ClsEnumerados.Instancia.Empresas
                Dim hist As New producto_calculo_historico With {.producto_id = pc.producto_id, .tipo_producto_calculo_id = pc.tipo_producto_calculo_id, .importe = pc.importe,
                                                                 .fechahora = fechaHora, .empresa_id = emp.id}
                hist.Insert(getConn, gettrn)
                pc.empresa_id = emp.id
                pc.Delete(getConn, gettrn)
            Next
        Next
        For Each pc In Prod.lstProductoCalculo
            For Each emp In ClsEnumerados.Instancia.Empresas
                pc.empresa_id = emp.id
                pc.fechahora = fechaHora
                pc.Insert(getConn, gettrn)
            Next
            pc.empresa_id = ClsVariablesSesion.Instancia.Empresa.id
            pc.EstadoFila = ""
        Next
        Return True
    End Function

End Class
