' Holds the entities and lists behind the remito screens and writes stock receipts and
' replenishments to the database. Every entity property creates an empty instance on first read,
' so callers can set fields without checking for Nothing. PersistirReposicion inserts the remito
' and then runs ProcesarProductosStock on a Task. That method turns the units in lst_ProductoStk
' into one remito line and two movements per unit. PersistirRemitoIngreso inserts the remito, then
' for each line inserts stock units, properties, movements and the line, and then updates prices,
' producto calculations and the mayorista promotion. All writes use the connection and transaction
' from getConn and gettrn, and the remito is inserted first so that later rows can carry
' Remito.id.
Imports modEntities

Public Class ClsRemito
    Inherits modEntities.ClsMain

    ''' <summary>
    ''' Backing storage for the public properties below. Each getter replaces a Nothing value here
    ''' with a new empty entity, so a property read never returns Nothing unless the setter has just
    ''' stored Nothing and nothing has read it since.
    ''' </summary>
    Private Property _Remito As remito
    Private Property _RemitoLinea As remito_linea
    Private Property _Factura As factura
    Private Property _Proveedor As proveedor
    Private Property _CostoMaterial As costo_material
    Private Property _ProductoStk As producto_stk
    Private Property _Producto As producto

    Private Property _Promocion_Linea As promocion_linea

    ''' <summary>
    ''' The remito these methods work on. PersistirReposicion and PersistirRemitoIngreso fill its
    ''' fields and read Remito.id after inserting it.
    ''' </summary>
    Public Property Remito As remito
        Get
            If _Remito Is Nothing Then
                _Remito = New remito
            End If
            Return _Remito
        End Get
        Set(value As remito)
            _Remito = value
        End Set
    End Property
    ''' <summary>
    ''' Its id is copied to every producto_stk that PersistirRemitoIngreso inserts.
    ''' </summary>
    Public Property Proveedor As proveedor
        Get
            If _Proveedor Is Nothing Then
                _Proveedor = New proveedor
            End If
            Return _Proveedor
        End Get
        Set(value As proveedor)
            _Proveedor = value
        End Set
    End Property
    Public Property Factura As factura
        Get
            If _Factura Is Nothing Then
                _Factura = New factura
            End If
            Return _Factura
        End Get
        Set(value As factura)
            _Factura = value
        End Set
    End Property
    Public Property RemitoLinea As remito_linea
        Get
            If _RemitoLinea Is Nothing Then
                _RemitoLinea = New remito_linea
            End If
            Return _RemitoLinea
        End Get
        Set(value As remito_linea)
            _RemitoLinea = value
        End Set
    End Property

    '//22/03
    Public Property CostoMaterial As costo_material
        Get
            If _CostoMaterial Is Nothing Then
                _CostoMaterial = New costo_material
            End If
            Return _CostoMaterial
        End Get
        Set(value As costo_material)
            _CostoMaterial = value
        End Set
    End Property
    Public Property Promocion_Linea As promocion_linea
        Get
            If _Promocion_Linea Is Nothing Then
                _Promocion_Linea = New promocion_linea
            End If
            Return _Promocion_Linea
        End Get
        Set(value As promocion_linea)
            _Promocion_Linea = value
        End Set
    End Property
    Public Property ProductoStk As producto_stk
        Get
            If _ProductoStk Is Nothing Then
                _ProductoStk = New producto_stk
            End If
            Return _ProductoStk
        End Get
        Set(value As producto_stk)
            _ProductoStk = value
        End Set
    End Property
    Public Property Producto As producto
        Get
            If _Producto Is Nothing Then
                _Producto = New producto
            End If
            Return _Producto
        End Get
        Set(value As producto)
            _Producto = value

        End Set
    End Property
    Private Property _DepositoOrigenSeleccionado As deposito
    Public Property DepositoOrigenSeleccionado As modEntities.deposito
        Get
            If _DepositoOrigenSeleccionado Is Nothing Then
                _DepositoOrigenSeleccionado = New modEntities.deposito
            End If
            Return _DepositoOrigenSeleccionado
        End Get
        Set(value As modEntities.deposito)
            _DepositoOrigenSeleccionado = value
        End Set
    End Property

    Private Property _DepositoDestinoSeleccionado As deposito
    Public Property DepositoDestinoSeleccionado As modEntities.deposito
        Get
            If _DepositoDestinoSeleccionado Is Nothing Then
                _DepositoDestinoSeleccionado = New modEntities.deposito
            End If
            Return _DepositoDestinoSeleccionado
        End Get
        Set(value As modEntities.deposito)
            _DepositoDestinoSeleccionado = value
        End Set
    End Property

    ''' <summary>
    ''' The units chosen for a replenishment, one producto_stk per unit. ProcesarProductosStock
    ''' groups them by producto_id, so three entries for the same producto ask for three units.
    ''' </summary>
    Public Property lst_ProductoStk As List(Of producto_stk)
        Get
            If _lst_ProductoStk Is Nothing Then
                _lst_ProductoStk = New List(Of producto_stk)
            End If
            Return _lst_ProductoStk
        End Get
        Set(value As List(Of producto_stk))
            _lst_ProductoStk = value
        End Set
    End Property

    Public Property lst_Remitos As List(Of modEntities.remito)
        Get
            If _lst_Remitos Is Nothing Then
                _lst_Remitos = New List(Of modEntities.remito)
            End If
            Return _lst_Remitos
        End Get
        Set(value As List(Of modEntities.remito))
            _lst_Remitos = value
        End Set
    End Property

    Public Property lst_RemitosLinea As List(Of modEntities.remito_linea)
        Get
            If _lst_RemitosLinea Is Nothing Then
                _lst_RemitosLinea = New List(Of modEntities.remito_linea)
            End If
            Return _lst_RemitosLinea
        End Get
        Set(value As List(Of modEntities.remito_linea))
            _lst_RemitosLinea = value
        End Set
    End Property

    ''' <summary>
    ''' Backing fields for the lazily created list properties. They are declared after the
    ''' properties that use them, and Visual Basic accepts that order.
    ''' </summary>
    Private _lst_Remitos As List(Of modEntities.remito)
    Private _lst_RemitosLinea As List(Of modEntities.remito_linea)
    Private _lst_Materiales As List(Of modEntities.material)
    Private _lst_ProductoStk As List(Of producto_stk)

    Public Property lst_Materiales As List(Of modEntities.material)
        Get
            If _lst_Materiales Is Nothing Then
                _lst_Materiales = New List(Of modEntities.material)
            End If
            Return _lst_Materiales
        End Get
        Set(value As List(Of modEntities.material))
            _lst_Materiales = value
        End Set
    End Property

    Public Function GetSectores(Optional sucursal As sucursal = Nothing, Optional todos As Boolean = True) As List(Of sector)

        Dim lst As New List(Of sector)

        If todos Then
            Dim SectorTodos As New sector
            SectorTodos.nombre = "(TODOS)"
            lst.Add(SectorTodos)
        End If

        If sucursal IsNot Nothing AndAlso sucursal.id > 0 Then
            lst.AddRange(sucursal.lst_Sector.Where(Function(s) s.sucursal_id = sucursal.id))
        End If

        Return lst
    End Function

    ''' <summary>
    ''' Builds a producto_stk that has only its id set and returns its lst_CostoMaterial. The result
    ''' depends entirely on how that property loads costs from the id.
    ''' </summary>
    Public Function cargarCostoMaterial(prodStk As Integer) As List(Of costo_material)

        Dim lst As List(Of modEntities.producto_stk) = New List(Of modEntities.producto_stk)

        Dim ps As New modEntities.producto_stk
        ps.id = prodStk
        Return ps.lst_CostoMaterial

    End Function

    ''' <summary>
    ''' Inserts the remito passed in, not the Remito property, inside the shared transaction.
    ''' </summary>
    Public Sub PersistirRemitoFactura(Remito As modEntities.remito)
        Remito.Insert(getConn, gettrn)
    End Sub

    ' En el formulario de "Seleccionar Deposito Origen"
    Public Sub PersistirReposicion(DepositoOrigen As modEntities.deposito, DepositoDestino As modEntities.deposito, buscarOtrosProductosEnStock As Boolean, Optional observaciones As String = "")
        ' Clears the lines left by any earlier call, so that only the lines ProcesarProductosStock
        ' adds are attached to this remito.
        Remito.lst_RemitoLinea = Nothing

        ' Origin and destination sucursal are both the session's sucursal, so the stock moves only
        ' between depositos of the same branch.
        Remito.sucursal_destino_id = modEntities.ClsVariablesSesion.Instancia.Sucursal.id
        Remito.sucursal_origen_id = modEntities.ClsVariablesSesion.Instancia.Sucursal.id


        ' The same FechaHora value stamps both creation and delivery, so a replenishment counts as
        ' delivered the moment it is saved.
        Remito.fechahora = FechaHora
        Remito.entregado = FechaHora
        Remito.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
        Remito.observaciones = observaciones


        ' The insert must come before the Task, because every line and movement written there
        ' takes Remito.id.
        Remito.Insert(getConn, gettrn)
        ' Stock processing runs off the UI thread. The catch turns any error into a new Exception
        ' that keeps only the message text.
        Dim tarea = New Task(Sub()
                                 Try
                                     ProcesarProductosStock(DepositoOrigen, DepositoDestino, buscarOtrosProductosEnStock)
                                 Catch ex As Exception
                                     Throw New Exception(ex.Message)
                                 End Try

                             End Sub)
        tarea.Start()


        ' Pumps window messages with DoEvents until the Task completes. Once the Task faults, the
        ' messages of its inner exceptions are joined with line breaks into one exception, which
        ' is thrown to the caller.
        While tarea.Status <> TaskStatus.RanToCompletion
            Application.DoEvents()
            If Not tarea.IsFaulted Then Continue While

            If tarea.Exception.InnerExceptions.Any Then
                Throw New Exception(String.Join(vbCrLf, tarea.Exception.InnerExceptions.Select(Function(x) x.Message)))
            Else
                Throw tarea.Exception
            End If
        End While
    End Sub

    ''' <summary>
    ''' For each producto in lst_ProductoStk, picks the units to move. With
    ''' buscarOtrosProductosEnStock, it asks the origin deposito for that many units of the
    ''' producto, whichever they are. Without it, it keeps the selected units that isStock confirms
    ''' are in the origin. If fewer units are found than were requested, it throws and writes
    ''' nothing for that producto. Productos processed earlier in the loop have already written
    ''' their rows.
    ''' </summary>
    Private Sub ProcesarProductosStock(DepositoOrigen As modEntities.deposito, DepositoDestino As modEntities.deposito, buscarOtrosProductosEnStock As Boolean)


        ' Groups by producto_id. Example: units 11, 12 and 13 of producto 7 give lstPS with those
        ' three, cantidad 3, id 7, and the first unit's vCodDesc as the text used in error
        ' messages.
        For Each lst In (From p In lst_ProductoStk
            Group By p.producto_id
            Into Group).ToList.Select(Function(x) New With {.lstPS = x.Group.ToList, .cantidad = x.Group.Count, .id = x.Group.First.producto_id, .descripcion = x.Group.First.Producto.vCodDesc})

            Dim Codigo As String = lst.descripcion

            Dim _lst_PS = New List(Of producto_stk)

            _lst_PS.AddRange(lst.lstPS)

            If buscarOtrosProductosEnStock Then
                _lst_PS = producto_stk.BuscarListaProductoEnStockDeposito(lst.id, DepositoOrigen.id, lst.cantidad)
            Else
                ' Loops over a copy made by Select and ToList, because removing items from _lst_PS
                ' while enumerating it directly would throw.
                For Each ps In _lst_PS.Select(Function(p) p).ToList
                    If Not ps.isStock(DepositoOrigen) Then
                        _lst_PS.Remove(ps)
                    End If
                Next
            End If

            ' Example: cantidad 3 with only unit 12 still in the origin gives faltantes 2. Without
            ' the search, the message lists the ids 11 and 13 that were dropped; with it, the
            ' message says the deposito has no more stock.
            If _lst_PS.Count < lst.cantidad Then
                Dim faltantes As Integer = lst.cantidad - _lst_PS.Count
                Dim msjError As String = "No se encontraron " & faltantes & " unidades del producto " & Codigo

                If Not buscarOtrosProductosEnStock Then
                    Dim lstFaltantes As List(Of producto_stk) = lst.lstPS.FindAll(Function(x) Not _lst_PS.Exists(Function(y) y.id = x.id))
                    msjError &= " - IDs: " & String.Join(", ", lstFaltantes.Select(Function(x) x.id).ToList) & "."
                Else
                    msjError &= " y no hay mas stock en este depósito."
                End If

                Throw New Exception(msjError)
            End If

            ' Each unit gets a line with cantidad 1, an EGRESO movement in the origin and an
            ' INGRESO movement in the destination. All three carry Remito.id, and both movements
            ' have factura_id 0.
            For Each psAProcesar As producto_stk In _lst_PS
                'AGREGAR HASTA LA CANTIDAD QUE SE NECESITE
                '*****************************************************
                Dim MovimientoEgreso As New movimiento

                Dim RemitoLinea As New remito_linea

                RemitoLinea.producto_stk_id = psAProcesar.id
                RemitoLinea.producto_id = psAProcesar.producto_id

                RemitoLinea.Producto_Stk = psAProcesar

                RemitoLinea.remito_id = Remito.id
                RemitoLinea.Remito = Remito

                RemitoLinea.deposito_origen_id = DepositoOrigen.id
                RemitoLinea.Deposito_Origen = DepositoOrigen

                RemitoLinea.deposito_destino_id = DepositoDestino.id
                RemitoLinea.Deposito_Destino = DepositoDestino

                RemitoLinea.cantidad = 1
                RemitoLinea.descripcion = psAProcesar.descripcion
                RemitoLinea.Insert(getConn, gettrn)

                ' Keeps the inserted line on the remito in memory as well as in the database.
                Remito.lst_RemitoLinea.Add(RemitoLinea)
                'Guardar Movimiento

                MovimientoEgreso.producto_stk_id = psAProcesar.id
                MovimientoEgreso.movimiento_estado_id = movimiento_estado.getIdEstado("REPOSICION EGRESO", "EGRESO")
                MovimientoEgreso.estado = "EGRESO"
                MovimientoEgreso.deposito_id = DepositoOrigen.id
                MovimientoEgreso.usuario_id = modEntities.ClsVariablesSesion.Instancia.Usuario.id
                MovimientoEgreso.remito_id = Remito.id
                MovimientoEgreso.factura_id = 0
                MovimientoEgreso.Insert(getConn, gettrn)

                Dim MovimientoIngreso As New modEntities.movimiento

                MovimientoIngreso.producto_stk_id = psAProcesar.id
                MovimientoIngreso.movimiento_estado_id = modEntities.movimiento_estado.getIdEstado("REPOSICION INGRESO", "INGRESO")
                MovimientoIngreso.estado = "INGRESO"
                MovimientoIngreso.deposito_id = DepositoDestino.id
                MovimientoIngreso.usuario_id = modEntities.ClsVariablesSesion.Instancia.Usuario.id
                MovimientoIngreso.remito_id = Remito.id
                MovimientoIngreso.factura_id = 0
                MovimientoIngreso.Insert(getConn, gettrn)
                ' Called only for the ingreso movement, and only after its insert.
                MovimientoIngreso.IncrementarSegundos(getConn, gettrn)

            Next
        Next


    End Sub

    ''' <summary>
    ''' Remito.id is taken from the value Insert returns. Every line and movement below is written
    ''' with that id.
    ''' </summary>
    Public Sub PersistirRemitoIngreso()
        With Remito
            'remito
            Remito.id = Remito.Insert(getConn, gettrn)

            'remito_linea
            For Each r_linea In Remito.lst_RemitoLinea
                r_linea.remito_id = Remito.id

                ' The loop runs once per whole unit: cantidad 2.5 runs for i = 1 and 2, and a
                ' cantidad below 1 inserts no stock. The same Producto_Stk object is inserted on
                ' each pass, and its propiedades and movement use its id as it stands after that
                ' insert.
                For i As Decimal = 1 To r_linea.cantidad
                    r_linea.Producto_Stk.proveedor_id = Proveedor.id
                    ' producto_stk
                    r_linea.Producto_Stk.Insert(getConn, gettrn)

                    '    '//24/03 Agrego para cada Prod_Stk la inserción de la propiedad_producto_stk
                    For Each propPS In r_linea.Producto_Stk.lst_PropiedadProducto_stk
                        propPS.producto_stk_id = r_linea.Producto_Stk.id
                        propPS.fecha_hora = ClsVariablesSesion.Instancia.FechaHora
                        propPS.Insert(getConn, gettrn)
                    Next

                    '    'movimiento
                    Dim movimiento As New movimiento

                    ' Received stock enters the line's destination deposito with
                    ' movimiento_estado_id fixed at 1.
                    movimiento.deposito_id = r_linea.deposito_destino_id
                    movimiento.movimiento_estado_id = 1
                    movimiento.producto_stk_id = r_linea.Producto_Stk.id
                    movimiento.usuario_id = ClsVariablesSesion.Instancia.Usuario.id
                    movimiento.estado = "INGRESO"
                    movimiento.remito_id = Remito.id

                    movimiento.Insert(getConn, gettrn)

                Next

                'remito_linea
                r_linea.producto_stk_id = r_linea.Producto_Stk.id
                ' The line is inserted after the loop, so producto_stk_id is the id held by
                ' Producto_Stk after its last insert.
                r_linea.Insert(getConn, gettrn)

                'ACTUALIZACION DE PRECIOS
                Dim precio As Decimal = r_linea.Producto_Stk.precio
                Dim precioActualizado As Decimal = r_linea.Producto_Stk.vPrecioActualizado
                Dim costo As Decimal = r_linea.Producto_Stk.costo
                ' Margin as a percentage over cost: precio 150 and costo 100 give 100 * (1.5 - 1)
                ' = 50. A costo of 0 has no margin over it, so it gives 0.
                Dim utilidad As Decimal = If(costo = 0, 0, 100 * ((precio / costo) - 1))

                'PROPAGO EL PRECIO ACTUAL A TODOS LOS DEL MISMO PRODUCTO
                For Each PS In producto_stk.FillListToActualizarPrecio(0, "", ClsVariablesSesion.Instancia.getConn, r_linea.Producto_Stk.producto_id)
                    PS.precio = precio
                    PS.Update(getConn, gettrn)
                Next

                '- PRODUCTO CALCULOS---------------------------
                Dim Prod As producto = r_linea.Producto_Stk.Producto

                Dim Calculo As producto_calculo

                'IVA
                If Prod.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "IVA") Is Nothing Then
                    Calculo = New producto_calculo
                    Calculo.importe = 0
                    Calculo.tipo_producto_calculo_id = ClsEnumerados.Instancia.lstTipoProductoCalculo.Find(Function(x) x.tipo = "IVA").id
                    Calculo.producto_id = Prod.id
                    Calculo.empresa_id = ClsVariablesSesion.Instancia.Empresa.id
                    Prod.lstProductoCalculo.Add(Calculo.Clone)
                End If

                'COSTO
                If Prod.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "COSTO BRUTO") Is Nothing Then
                    Calculo = New producto_calculo
                    Calculo.importe = costo
                    Calculo.tipo_producto_calculo_id = ClsEnumerados.Instancia.lstTipoProductoCalculo.Find(Function(x) x.tipo = "COSTO BRUTO").id
                    Calculo.producto_id = Prod.id
                    Calculo.empresa_id = ClsVariablesSesion.Instancia.Empresa.id
                    Prod.lstProductoCalculo.Add(Calculo.Clone)
                Else
                    Calculo = Prod.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "COSTO BRUTO")
                    Calculo.importe = costo
                End If

                'UTILIDAD
                If Prod.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "UTILIDAD") Is Nothing Then
                    Calculo = New producto_calculo
                    Calculo.importe = utilidad
                    Calculo.tipo_producto_calculo_id = ClsEnumerados.Instancia.lstTipoProductoCalculo.Find(Function(x) x.tipo = "UTILIDAD").id
                    Calculo.producto_id = Prod.id
                    Calculo.empresa_id = ClsVariablesSesion.Instancia.Empresa.id
                    Prod.lstProductoCalculo.Add(Calculo.Clone)
                Else
                    Calculo = Prod.lstProductoCalculo.Find(Function(x) x.Tipo_producto_calculo.tipo = "UTILIDAD")
                    Calculo.importe = utilidad
                End If


                Prod = Nothing
                ' Compares the producto's calculations with the stored ones and rewrites them when
                ' they differ, using the same FechaHora for every row.
                ActualizarProductosCalculos(r_linea.Producto_Stk.Producto, FechaHora)

                '-------------------------


                'SI EXISTE UNA PROMOCION MAYORISTA ANOTO EL PRODUCTO PARA ESTA PROMOCION
                '17/02/2022 - ADD MAL PRECIO PARA PROMO
                If ClsEnumerados.Instancia.lstPromocion.Find(Function(x) x.descripcion.ToLower.Contains("mayorista")) IsNot Nothing Then
                    Dim PromocionMayorista As promocion
                    PromocionMayorista = ClsEnumerados.Instancia.lstPromocion.Find(Function(x) x.descripcion.ToLower.Contains("mayorista"))
                    Dim LineaPromocion As New promocion_linea

                    ' The same query runs again on the next line to fetch the first existing line.
                    If promocion_linea.FillListByProductoEmpresaSesionPromocion(r_linea.Producto_Stk.producto_id, PromocionMayorista.id, getConn).ToList.Count <> 0 Then
                        LineaPromocion = promocion_linea.FillListByProductoEmpresaSesionPromocion(r_linea.Producto_Stk.producto_id, PromocionMayorista.id, getConn).First
                        'ACTUALIZAR
                        LineaPromocion.descuento = precio - precioActualizado
                        LineaPromocion.Update(getConn, gettrn)
                    Else
                        'NUEVA
                        LineaPromocion.promocion_id = PromocionMayorista.id
                        LineaPromocion.producto_id = r_linea.Producto_Stk.producto_id
                        LineaPromocion.descripcion = r_linea.Producto_Stk.Producto.descripcion
                        LineaPromocion.descuento = precio - precioActualizado
                        LineaPromocion.tipo = "IMPORTE"
                        LineaPromocion.Insert(getConn, gettrn)
                    End If

                End If

            Next

        End With
    End Sub

    ''' <summary>
    ''' totAntes is the sum of the calculations in memory, and totDespues is the sum of the rows
    ''' stored under empresa argument 0. Rows are rewritten only when the two sums differ. Example:
    ''' stored 21, 100 and 40 total 161, while a new costo of 110 gives 171, so everything is
    ''' rewritten. A change that leaves the total the same, such as costo up 10 and utilidad down
    ''' 10, writes nothing.
    ''' </summary>
    Private Sub ActualizarProductosCalculos(Prod As producto, fechaHora As Date)

        Dim lstAntes As New List(Of producto_calculo)
        lstAntes = producto_calculo.FillListByProductoEmpresaSesion(Prod.id, getConn, 0)

        Dim totAntes As Decimal = Prod.lstProductoCalculo.Select(Function(pc) pc.importe).Sum
        Dim totDespues As Decimal = lstAntes.Select(Function(pc) pc.importe).Sum

        If totAntes <> totDespues Then

            'LO CAMBIO EN TODAS LAS EMPRESAS----------------------------------------
            For Each pc In lstAntes
                '--- HISTORIAL
                Dim PC_Hist As New producto_calculo_historico
                PC_Hist.producto_id = pc.producto_id
                PC_Hist.tipo_producto_calculo_id = pc.tipo_producto_calculo_id
                PC_Hist.importe = pc.importe
                PC_Hist.fechahora = fechaHora

                ' One history object is inserted once per empresa with only empresa_id changed,
                ' and the stored row is deleted for each empresa in the same way. Every empresa
                ' therefore gets a history row, and each empresa's row is removed.
                For Each emp In ClsEnumerados.Instancia.Empresas
                    PC_Hist.empresa_id = emp.id
                    PC_Hist.Insert(getConn, gettrn)

                    pc.empresa_id = emp.id
                    pc.Delete(getConn, gettrn)
                Next
            Next
            '----- FIN HISTORIAL

            For Each pc In Prod.lstProductoCalculo
                For Each emp In ClsEnumerados.Instancia.Empresas
                    pc.empresa_id = emp.id
                    pc.fechahora = fechaHora
                    pc.Insert(getConn, gettrn)
                Next
            Next
        End If

    End Sub


End Class
