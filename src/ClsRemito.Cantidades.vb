Imports modEntities

Partial Public Class ClsRemito

    ''' <summary>Pregunta si el remito se imprime agrupado por producto: Si, No, o Nothing si se cancela.</summary>
    Public Shared Function PreguntarRemitoAgrupado() As Boolean?
        Select Case MessageBox.Show("¿Desea imprimir el remito agrupado por producto?" & vbCrLf & "(No: una línea por unidad)", "Imprimir Remito",
                                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                Return True
            Case DialogResult.No
                Return False
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Anula el remito (queda marcado) o, con eliminar, lo borra con sus lineas. Con devolverStock
    ''' la mercaderia vuelve al deposito de origen: las cantidades se devuelven y las unidades
    ''' vuelven con un egreso del destino y un ingreso al origen (al borrarlo, se borran sus
    ''' movimientos). En la transaccion abierta.
    ''' </summary>
    Public Sub AnularRemitoCantidad(eliminar As Boolean, devolverStock As Boolean)
        Dim lineas = remito_linea.FillListByRemitoIds(New List(Of Integer) From {Remito.id}, getConn)
        If devolverStock Then
            For Each l In lineas
                If l.producto_stk_id = 0 Then
                    MoverCantidad(l.producto_id, l.deposito_destino_id, -l.cantidad, "ANULACION REMITO EGRESO", "EGRESO")
                    MoverCantidad(l.producto_id, l.deposito_origen_id, l.cantidad, "ANULACION REMITO INGRESO", "INGRESO")
                ElseIf Not eliminar Then
                    For Each m In {New movimiento With {.deposito_id = l.deposito_destino_id, .estado = "EGRESO", .movimiento_estado_id = movimiento_estado.getIdEstado("ANULACION REMITO EGRESO", "EGRESO")},
                                   New movimiento With {.deposito_id = l.deposito_origen_id, .estado = "INGRESO", .movimiento_estado_id = movimiento_estado.getIdEstado("ANULACION REMITO INGRESO", "INGRESO")}}
                        m.producto_stk_id = l.producto_stk_id
                        m.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                        m.remito_id = Remito.id
                        m.Insert(getConn, gettrn)
                        If m.estado = "INGRESO" Then m.IncrementarSegundos(getConn, gettrn)
                    Next
                End If
            Next
        End If
        If eliminar Then
            For Each tabla In {"movimiento", "remito_linea"}
                If devolverStock OrElse tabla = "remito_linea" Then ClsDatos.Comando("DELETE FROM " & tabla & " WHERE remito_id = @p0", getConn, gettrn, {Remito.id}).ExecuteNonQuery()
            Next
            ClsDatos.Comando("DELETE FROM remito WHERE id = @p0", getConn, gettrn, {Remito.id}).ExecuteNonQuery()
        Else
            Remito.anulado = True
            Remito.Update(getConn, gettrn)
        End If
    End Sub

    ''' <summary>
    ''' Guarda un remito de la sucursal de la sesion a otra con cantidades de productos: salen del
    ''' primer deposito de stock de la sesion y entran al de la sucursal destino. En la transaccion abierta.
    ''' </summary>
    Public Sub PersistirRemitoCantidad(sucursal_destino_id As Integer, lineas As List(Of remito_linea), observaciones As String)
        Dim deposito = Function(sucursal_id As Integer) ClsEnumerados.Instancia.lst_Deposito.Find(Function(d) d.sucursal_id = sucursal_id AndAlso d.tipo <> "RESERVADO")
        Dim origen = deposito(ClsVariablesSesion.Instancia.Sucursal.id), destino = deposito(sucursal_destino_id)
        If origen Is Nothing OrElse destino Is Nothing Then Throw New Exception("Las sucursales de origen y destino deben tener un depósito.")
        Dim nro = CInt(ClsDatos.Escalar("SELECT IFNULL(MAX(CAST(SUBSTRING_INDEX(num_remito, '-', -1) AS UNSIGNED)), 0) + 1 FROM remito WHERE sucursal_origen_id = @p0 AND sucursal_destino_id <> @p0",
                                        getConn, ClsVariablesSesion.Instancia.Sucursal.id))
        With Remito
            .num_remito = FuncUtiles.CerosAIzq(ClsVariablesSesion.Instancia.Sucursal.nro, 4, "0", True) & "-" & FuncUtiles.CerosAIzq(nro, 8, "0", True)
            .sucursal_origen_id = ClsVariablesSesion.Instancia.Sucursal.id
            .sucursal_destino_id = sucursal_destino_id
            .fechahora = FechaHora
            .usuario_id = ClsVariablesSesion.Instancia.Usuario.id
            .observaciones = observaciones
            .Insert(getConn, gettrn)
        End With
        For Each l In lineas
            l.remito_id = Remito.id
            l.deposito_origen_id = origen.id
            l.deposito_destino_id = destino.id
            l.Insert(getConn, gettrn)
            MoverCantidad(l.producto_id, origen.id, -l.cantidad, "REMITO EGRESO", "EGRESO")
            MoverCantidad(l.producto_id, destino.id, l.cantidad, "REMITO INGRESO", "INGRESO")
        Next
        Remito.lst_RemitoLinea = lineas
    End Sub

    ''' <summary>Suma (o resta) la cantidad del producto en el deposito y anota el movimiento.</summary>
    Private Sub MoverCantidad(producto_id As Integer, deposito_id As Integer, cantidad As Decimal, motivo As String, tipo As String)
        Dim pc = If(ClsDatos.Lista(Of producto_cantidad)("SELECT * FROM producto_cantidad WHERE producto_id = @p0 AND deposito_id = @p1", getConn, producto_id, deposito_id).FirstOrDefault,
                    New producto_cantidad With {.producto_id = producto_id, .deposito_id = deposito_id})
        pc.cantidad += cantidad
        If pc.id = 0 Then pc.Insert(getConn, gettrn) Else pc.Update(getConn, gettrn)
        Dim mc As New movimiento_cantidad With {.producto_id = producto_id, .deposito_id = deposito_id, .cantidad = Math.Abs(cantidad),
                                                .movimiento_estado_id = movimiento_estado.getIdEstado(motivo, tipo), .usuario_id = ClsVariablesSesion.Instancia.Usuario.id}
        mc.Insert(getConn, gettrn)
    End Sub

End Class
