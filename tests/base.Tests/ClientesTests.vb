Imports System.Security.Cryptography
Imports System.Text
Imports modEntities

''' <summary>ClsCliente as the members' screens call it, and the promotions and tasks classes.</summary>
Public Class ClientesTests

    ''' <summary>
    ''' Every test reads and writes fixed ids such as 12001, 12002 and 12003. It therefore depends
    ''' on the database state that BD.Iniciar leaves before each test.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>The client screen's tabs: general, member and, with datos, the complementary data.</summary>
    Private Shared Function Pestanias(datos As Boolean) As (TabControl, TabPage, TabPage)
        ' The third page is built in both cases but joins the TabControl only when datos is True.
        ' SaveCliente always gets a page object; only the tab list shows whether complementary
        ' data is on screen.
        Dim tab As New TabControl, asociado As New TabPage With {.Name = "tbpAsociado"}, comple As New TabPage With {.Name = "tbpDatosComplementarios"}
        tab.TabPages.Add(asociado)
        If datos Then tab.TabPages.Add(comple)
        Return (tab, asociado, comple)
    End Function

    <Fact>
    Public Sub SaveClienteEscribeElClienteNuevoLoBuscaYLoDaDeBaja()
        ' EstadoFila_cliente "N" and each child row's EstadoFila "N" mark new rows. One row is
        ' added to each related table so that the single CONCAT_WS query below can check them all.
        Dim cls As New ClsCliente
        With cls.Cliente
            .EstadoFila_cliente = "N"
            .apellido = "ROJAS"
            .nombre = "ELENA"
            .nro_documento = "33120099"
            .cuil = "27331200994"
            .domicilio = "SALTA 1200"
            .localidad_id = 1
            .lst_Telefono.Add(New telefono With {.cod_area = "362", .numero = "4412099", .EstadoFila = "N"})
            .lstMail.Add(New mail With {.mail = "elena.rojas@example.com", .EstadoFila = "N"})
            .lst_ClienteClienteCat.Add(New cliente_cliente_cat With {.cliente_categoria_id = 12002, .EstadoFila = "N"})
            .Entidad.lstEntidadCuenta.Add(New entidad_cuenta With {.cbu = "3110001811000012099001", .tipo = "CA", .EstadoFila = "N"})
            .Dato_Crediticio.lugar_trabajo = "MUNICIPALIDAD"
        End With
        ' True adds the complementary-data tab. The query below then expects lugar_trabajo in
        ' dato_crediticio.
        Dim t = Pestanias(True)
        Assert.True(cls.SaveCliente(t.Item1, t.Item2, t.Item3))
        ' SaveCliente leaves the new id in cls.Cliente.id. That id is entidad_id in every child
        ' table and cliente_id in cliente_cliente_cat.
        Dim id = cls.Cliente.id
        ' The estado_id = 12001 condition means the assert passes only if the new client row was
        ' saved with that state.
        Assert.Equal(id, CInt(BD.Escalar("SELECT entidad_id FROM cliente WHERE entidad_id = @p0 AND estado_id = 12001", id)))
        ' Each subquery must return a single row, or the query fails; a duplicated telephone or
        ' mail shows up that way. CONCAT_WS skips NULLs, so a missing child shortens the string
        ' instead of leaving an empty field between the bars.
        Assert.Equal("362-4412099|elena.rojas@example.com|12002|3110001811000012099001|MUNICIPALIDAD",
                     BD.Escalar("SELECT CONCAT_WS('|', (SELECT CONCAT(cod_area, '-', numero) FROM telefono WHERE entidad_id = @p0), (SELECT mail FROM mail WHERE entidad_id = @p0)," &
                                " (SELECT cliente_categoria_id FROM cliente_cliente_cat WHERE cliente_id = @p0), (SELECT cbu FROM entidad_cuenta WHERE entidad_id = @p0)," &
                                " (SELECT lugar_trabajo FROM dato_crediticio WHERE entidad_id = @p0))", id))
        ' The creation log is found by category name and by adicionales "id=" plus the id. Its
        ' text is surname, name, cuil and address.
        Assert.Equal("ROJAS, ELENA 27331200994 SALTA 1200", BD.Escalar("SELECT l.log FROM log l JOIN log_categoria c ON c.id = l.log_categoria_id WHERE c.nombre = 'ALTA CLIENTE' AND l.adicionales = @p0", "id=" & id))
        ' Found by name and by document, while active.
        cls.FindClientes("rojas elena")
        ' A lowercase surname-then-name search matches the uppercase stored values. Comparing with
        ' a one-element array also proves that no other client matches.
        Assert.Equal({id}, cls.lstCliente.Select(Function(c) c.id))
        cls.FindClientes("33120099")
        ' Single throws if the document search finds no client or several.
        Assert.Equal("SALTA 1200", cls.lstCliente.Single.domicilio)
        ' BajaCliente acts on cls.Cliente, so the found row is placed there first.
        cls.Cliente = cls.lstCliente.Single
        Assert.True(cls.BajaCliente())
        ' Deactivating sets entidad.baja; the row is kept, not deleted.
        Assert.True(CBool(BD.Escalar("SELECT baja FROM entidad WHERE id = @p0", id)))
        ' Unlike the creation log, this log is keyed by tabla and clave.
        Assert.StartsWith("BAJA - Cliente: ROJAS, ELENA DNI: 33120099", CStr(BD.Escalar("SELECT log FROM log WHERE tabla = 'cliente' AND clave = @p0", id)))
        ' The same document search now returns nothing, so FindClientes leaves out deactivated
        ' entities.
        cls.FindClientes("33120099")
        Assert.Empty(cls.lstCliente)
    End Sub

    <Fact>
    Public Sub PersistirSfGuardGuardaElUsuarioWebConSuHashSalado()
        Dim cls As New ClsCliente
        cls.sfgUser.username = "lucia.web"
        cls.sfgUser.cliente_id = 12002
        ' The password is passed in clear. The username and cliente_id set just above go with it.
        cls.PersistirSfGuard("clave secreta")
        Dim u As New sf_guard_user
        ' The row is read back by client id, the same id set on sfgUser.
        u.FillByCliente(12002, ClsVariablesSesion.Instancia.getConn)
        ' The salt is an MD5 (of a random number and the user name); the password, SHA1 of salt and password.
        Assert.Matches("^[0-9a-f]{32}$", u.salt)
        ' Worked check: the stored salt followed by "clave secreta" is encoded as UTF-8 and hashed
        ' with SHA1. The 20 bytes become 40 lowercase hex characters, which must equal the stored
        ' password.
        Dim sha = String.Concat(SHA1.Create().ComputeHash(Encoding.UTF8.GetBytes(u.salt & "clave secreta")).Select(Function(b) b.ToString("x2")))
        Assert.Equal(sha, u.password)
        ' A new password for the same user changes its row, with a new salt.
        cls.PersistirSfGuard("otra")
        ' A second call for the same username updates the row; a second insert would make the
        ' count 2.
        Assert.Equal(1L, CLng(BD.Escalar("SELECT COUNT(*) FROM sf_guard_user WHERE username = 'lucia.web'")))
        ' u still holds the first salt, so the difference proves a fresh salt was written.
        Assert.NotEqual(u.salt, CStr(BD.Escalar("SELECT salt FROM sf_guard_user WHERE username = 'lucia.web'")))
    End Sub

    <Fact>
    Public Sub SaveClienteDeUnClienteExistenteRegistraLoQueCambio()
        Dim cls As New ClsCliente
        ' The client is loaded from the database. Its row states therefore come from the load, not
        ' from the test.
        cls.Cliente.FillBycliente(12003, ClsVariablesSesion.Instancia.getConn)
        cls.Cliente.domicilio = "ITALIA 80"
        ' Without the complementary tab, the last assert expects no dato_crediticio row to be
        ' created for this client.
        Dim t = Pestanias(False)
        Assert.True(cls.SaveCliente(t.Item1, t.Item2, t.Item3))
        Assert.Equal("ITALIA 80", BD.Escalar("SELECT domicilio FROM entidad WHERE id = 12003"))
        ' The update log puts each changed field after the name and cuil, as "field: old -> new".
        ' Only the address changed, so there is one pair.
        Assert.Equal("GARCIA, MARTIN 20301200030: domicilio: ITALIA 75 -> ITALIA 80", BD.Escalar("SELECT l.log FROM log l JOIN log_categoria c ON c.id = l.log_categoria_id WHERE c.nombre = 'ACTUALIZACION CLIENTE' AND l.adicionales = 'id=12003'"))
        Assert.Equal(0L, CLng(BD.Escalar("SELECT COUNT(*) FROM dato_crediticio WHERE entidad_id = 12003")))
    End Sub

    <Fact>
    Public Sub DlgPromocionDevuelveLaLineaElegidaEnTag()
        ' On the product's category too: a line for one client only, and one of the expired promotion.
        BD.Escalar("INSERT INTO promocion_linea (id, promocion_id, producto_id, rubro_id, entidad_id, descripcion, tipo, descuento) VALUES " &
                   "(12091, 12001, 0, 12001, 12001, '7% MAYORISTA EN LIBROS', 'PORCENTAJE', 7), (12092, 12003, 0, 12001, 0, '15% LIBROS VENCIDO', 'PORCENTAJE', 15)")
        Using dlg As New DlgPromocion(12001, 1000D), d As New Dialogos()
            ' Show runs the form's loading, so the grid is bound before its rows are read.
            dlg.Show()
            ' The product's own line and the one on its category, not the expired ones nor the client's.
            Dim filas = dlg.dgvPromociones.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, promocion_linea)).ToList
            ' The inserted lines are removed before any assert can fail, so they never reach later
            ' tests.
            BD.Escalar("DELETE FROM promocion_linea WHERE id IN (12091, 12092)")
            Assert.Equal({"10% LIBRO DE COCINA", "5% EN LIBROS"}, filas.Select(Function(x) x.descripcion))
            ' The Descripcion column shows the promotion's name, not the line's. Row 1 is the "5%
            ' EN LIBROS" line but shows "PROMO LIBROS".
            Assert.Equal("PROMO LIBROS", dlg.dgvPromociones.Rows(1).Cells("Descripcion").Value)
            ' Selecting row 1 and accepting returns OK with that promocion_linea in Tag, and its
            ' id is 12002.
            dlg.dgvPromociones.CurrentCell = dlg.dgvPromociones.Rows(1).Cells(0)
            dlg.btnAceptar.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            Assert.Equal(12002, CType(dlg.Tag, promocion_linea).id)
        End Using
        ' For an invoice's total: the lines for everybody and the client's own.
        Using dlg As New DlgPromocion(ClsDatos.PorId(Of entidad)("entidad", 12001), 5000D), d As New Dialogos()
            dlg.Show()
            Assert.Equal("LIBRERIA DEL CENTRO, SRL", dlg.txtPersona.Text)
            ' Only lines open to everyone and the entity's own appear, and 12004 comes before
            ' 12003.
            Assert.Equal({12004, 12003}, dlg.dgvPromociones.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, promocion_linea).id))
        End Using
    End Sub

    <Fact>
    Public Sub DlgPromocionRechazaUnDescuentoMayorAlMaximo()
        ' The single OK answers the expected message box. Row 0 is a 10% line, above the 5%
        ' maximum, so accepting is refused.
        Using dlg As New DlgPromocion(12001, 1000D), d As New Dialogos(DialogResult.OK)
            dlg.Show()
            dlg.dgvPromociones.CurrentCell = dlg.dgvPromociones.Rows(0).Cells(0)
            dlg.btnAceptar.PerformClick()
            ' DoEvents lets the message raised by the click be handled before Tag and the messages
            ' are checked.
            Application.DoEvents()
            Assert.Null(dlg.Tag)
            Assert.Contains(d.Mensajes, Function(m) m.Contains("El porcentaje de descuento no puede ser mayor al 5%."))
        End Using
    End Sub

    <Fact>
    Public Sub ClsPromocionYClsTareaGuardanLoQueSeLesDa()
        Dim promo As New ClsPromocion
        promo.Promocion.descripcion = "PROMO TEST 12"
        promo.Promocion.fecha_inicio = New Date(2026, 1, 1)
        promo.Promocion.fecha_fin = New Date(2026, 12, 31)
        promo.Promocion.lstPromocionLinea.Add(New promocion_linea With {.producto_id = 12003, .tipo = "IMPORTE", .descuento = 20, .descripcion = "CUADERNO -20"})
        VentasTests.EnTransaccion(promo, Sub() promo.PersistirPromocion())
        ' The discount is stored with two decimals, so 20 reads back as "20.00".
        Assert.Equal("CUADERNO -20:12003:20.00", BD.Escalar("SELECT CONCAT(descripcion, ':', producto_id, ':', descuento) FROM promocion_linea WHERE promocion_id = @p0", promo.Promocion.id))
        ' A task with its communication and line, and a change of state.
        Dim t As New ClsTarea
        ' EstadoFila "N" marks the task for insertion. Its communication and communication line
        ' are filled on the same object and saved with it.
        Dim nueva As New tarea With {.EstadoFila = "N", .entidad_id = 12002, .descripcion = "LLAMAR POR LA ENTREGA", .estado = "INICIADA", .usuario_id_responsable = 1}
        nueva.Comunicacion_linea.Comunicacion.entidad_id = 12002
        nueva.Comunicacion_linea.observaciones = "PIDE ENTREGA A DOMICILIO"
        Assert.True(t.PersistirListaTareas(New List(Of tarea) From {nueva}))
        ' The joins from tarea through comunicacion_linea to comunicacion pass only if all three
        ' rows were written and linked.
        Assert.Equal("PIDE ENTREGA A DOMICILIO:12002", BD.Escalar("SELECT CONCAT(l.observaciones, ':', c.entidad_id) FROM tarea t JOIN comunicacion_linea l ON l.id = t.comunicacion_linea_id JOIN comunicacion c ON c.id = l.comunicacion_id WHERE t.id = @p0", nueva.id))
        ' PersistirTarea saves t.Tarea. nueva already has its id from the first save, so this call
        ' changes the existing row.
        t.Tarea = nueva
        nueva.estado = "FINALIZADA"
        Assert.True(t.PersistirTarea())
        Assert.Equal("FINALIZADA", BD.Escalar("SELECT estado FROM tarea WHERE id = @p0", nueva.id))
    End Sub

    <Fact>
    Public Sub UnDocumentoYaCargadoOfreceElegirLaPersonaExistente()
        For Each nombre In {"PRIMERA", "SEGUNDA"}
            ' Two entities share one document and have no client row.
            BD.Escalar("INSERT INTO entidad (apellido, nombre, nro_documento) VALUES ('DUPLICADA', @p0, '33120077')", nombre)
        Next
        Dim cls As New ClsCliente
        ' Use one of them? yes; then the chooser lists both and takes the first.
        Using d As New Dialogos(DialogResult.Yes, DialogResult.OK)
            ' Name and surname are empty, so the match comes from the document alone.
            cls.BuscarEntidadesRelacionadas("", "", 33120077)
            Assert.Contains(d.Mensajes, Function(m) m.Contains("DUPLICADA, PRIMERA") AndAlso m.Contains("DUPLICADA, SEGUNDA"))
        End Using
        Assert.Equal("DUPLICADA, PRIMERA", cls.Cliente.AyN)
        ' Not a client yet: it is to be made one.
        Assert.Equal("N", cls.Cliente.EstadoFila_cliente)
        ' The entity already exists, so it is "U" while its client part is "N".
        Assert.Equal("U", cls.Cliente.EstadoFila)
    End Sub


End Class
