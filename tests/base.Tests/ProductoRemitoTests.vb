Imports modEntities

Public Class ProductoRemitoTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    <Fact>
    Public Sub ClsProductoGuardaBuscaYDaDeBajaUnProducto()
        Dim cls As New ClsProducto
        cls.Producto = New producto With {.descripcion = "BATIDORA DE PRUEBA", .cod_bar = "7791100119999", .rubro_id = 11001, .marca_id = 11001}
        ' SaveProducto returns True and fills the producto's id, which the later queries use.
        Assert.True(cls.SaveProducto())
        Dim id = cls.Producto.id
        ' DescMarc is expected to be the description followed by the brand's name.
        Assert.Equal("BATIDORA DE PRUEBA ACME", cls.FillProductoByCod("7791100119999").DescMarc)
        ' The search keeps the products that have stock units.
        cls.FindProductos("BATIDORA DE PRUEBA")
        ' The new product has no stock units, so searching by its description finds nothing.
        Assert.Empty(cls.lst_Producto)
        cls.FindProductos("", "7791100110011")
        Assert.Equal({11001}, cls.lst_Producto.Select(Function(p) p.id))
        cls.IniciarTrn()
        ' Removing the product sets its baja column and logs the change, as the queries below
        ' show; the row is not deleted.
        cls.EliminarProductos(cls.Producto)
        cls.gettrn.Commit()
        Assert.NotNull(BD.Escalar("SELECT baja FROM producto WHERE id = @p0", id))
        Assert.Contains("baja:", CStr(BD.Escalar("SELECT l.log FROM log l JOIN log_categoria c ON c.id = l.log_categoria_id WHERE c.nombre = 'ACTUALIZACION PRODUCTO' AND l.clave = @p0", id)))
    End Sub

    <Fact>
    Public Sub PersistirRemitoIngresoCreaLasUnidadesLasIngresaYRecalculaElPrecio()
        ' Builds a one-line ingreso remito for unit u, persists it in its own transaction and
        ' returns the ClsRemito so its Remito.id can be queried.
        Dim recibir = Function(num As String, u As producto_stk, cantidad As Integer) As ClsRemito
                          Dim r As New ClsRemito
                          r.Proveedor.id = 11001
                          With r.Remito
                              .num_remito = num
                              .fechahora = ClsMain.FechaHora
                              .sucursal_destino_id = 11002
                              .entidad_origen_id = 11003
                          End With
                          r.Remito.lst_RemitoLinea = New List(Of remito_linea) From {New remito_linea With {.producto_id = u.producto_id, .Producto_Stk = u, .cantidad = cantidad, .deposito_destino_id = 11003, .descripcion = u.descripcion}}
                          r.IniciarTrn()
                          r.PersistirRemitoIngreso()
                          r.gettrn.Commit()
                          Return r
                      End Function
        Dim unidad As New producto_stk With {.producto_id = 11004, .descripcion = "CAFETERA", .cod_bar = "7791100110042", .precio = 26000, .costo = 13000}
        Dim cls = recibir("PRV-11000001", unidad, 2)
        ' A quantity of 2 creates two distinct stock units, each with an INGRESO movement into
        ' depot 11003.
        Assert.Equal(2L, BD.Escalar("SELECT COUNT(DISTINCT producto_stk_id) FROM movimiento WHERE remito_id = @p0 AND estado = 'INGRESO' AND deposito_id = 11003", cls.Remito.id))
        ' unidad.id is read after persisting, so PersistirRemitoIngreso is expected to fill it.
        Assert.Equal(11003, DepositoDe(unidad.id))
        ' Every stock unit of product 11004 must be priced at 26000.
        Assert.Equal(0L, BD.Escalar("SELECT COUNT(*) FROM producto_stk WHERE producto_id = 11004 AND precio <> 26000"))
        ' The four calculation rows for company 1 are listed alphabetically by type.
        Assert.Equal("COSTO BRUTO=13000.00,IVA=0.00,PRECIO VENTA=25000.00,UTILIDAD=100.00",
                     BD.Escalar("SELECT GROUP_CONCAT(t.tipo, '=', pc.importe ORDER BY t.tipo) FROM producto_calculo pc JOIN tipo_producto_calculo t ON t.id = pc.tipo_producto_calculo_id WHERE pc.producto_id = 11004 AND pc.empresa_id = 1"))
        ' A unit that cost nothing is received too, with no margin over its cost.
        Dim taza = CInt(BD.Escalar("INSERT INTO producto (descripcion, rubro_id, marca_id) VALUES ('TAZA DE REGALO', 11001, 11001); SELECT LAST_INSERT_ID()"))
        unidad = New producto_stk With {.producto_id = taza, .descripcion = "TAZA DE REGALO", .precio = 500}
        recibir("PRV-11000002", unidad, 1)
        Assert.Equal(11003, DepositoDe(unidad.id))
        ' With no cost on the unit, the stored UTILIDAD for the product is zero.
        Assert.Equal(0D, CDec(BD.Escalar("SELECT pc.importe FROM producto_calculo pc JOIN tipo_producto_calculo t ON t.id = pc.tipo_producto_calculo_id WHERE t.tipo = 'UTILIDAD' AND pc.producto_id = @p0 AND pc.empresa_id = 1", taza)))
    End Sub

End Class
