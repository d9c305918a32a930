Imports modEntities

''' <summary>
''' FrmExportarDatosMovil and ClsExportarMovil against the test's own mobile database
''' (ENTERPRISE_TEST_DB + "_movil", made by db/ensure.sh). Other tests' clients and invoices are
''' exported too: only this class's own rows are checked.
''' </summary>
Public Class ExportarMovilTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so BD.Iniciar runs before every test
    ''' in it.
    ''' </summary>
    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>
    ''' Reads or writes the mobile database directly, apart from the program's classes. Each call
    ''' opens and closes its own connection, using the mobile user's credentials on the main test
    ''' database's name plus "_movil". It returns the first column of the first row.
    ''' </summary>
    Private Shared Function EnMovil(sql As String, ParamArray valores() As Object) As Object
        Dim cadena As New MySqlConnectionStringBuilder(BD.Cadena) With {.UserID = "movil_ws", .Password = "movil_clave"}
        ' The mobile database pairs with whichever main database BD.Cadena points at.
        cadena.Database &= "_movil"
        Using conn As New MySqlConnection(cadena.ConnectionString)
            conn.Open()
            Using cmd As New MySqlCommand(sql, conn)
                ' Parameters are named by position: valores(0) is @p0, valores(1) is @p1, and so
                ' on.
                For i = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valores(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A member changed on that date (Nothing: never) with an invoice of three unpaid instalments of 500; returns its id.</summary>
    Private Shared Function Socio(dni As String, cambio As Date?) As Integer
        ' The invoice comes from BD.ClienteConCuotas. The later queries assume this member has
        ' exactly that one invoice.
        Dim id = BD.ClienteConCuotas(dni, 11410003, 3, 500)
        ' The If needs CObj because a Date? and DBNull.Value have no common type. A null date
        ' stands for a member never changed. The locality and street are the ones the first test
        ' expects in the exported client row.
        BD.Escalar("UPDATE cliente SET fecha_actualizacion = @p1 WHERE entidad_id = @p0; UPDATE entidad SET localidad_id = 1, domicilio = 'CALLE 9' WHERE id = @p0", id, If(cambio.HasValue, CObj(cambio), DBNull.Value))
        Return id
    End Function

    ''' <summary>Removes the members and what the tests gave them (their instalments are on a shared agreement account).</summary>
    Private Shared Sub Borrar(ParamArray ids() As Integer)
        ' Each member is cleared in one batch. Payments go before invoices, and the entity is
        ' deleted last, after every row that names it. Rows already exported to the mobile
        ' database are left there.
        For Each id In ids
            BD.Escalar("DELETE FROM pago WHERE factura_id IN (SELECT id FROM factura WHERE entidad_id = @p0); DELETE FROM rendicion_proceso WHERE entidad_id = @p0;" &
                       " DELETE FROM libro_diario WHERE entidad_id = @p0; DELETE FROM factura WHERE entidad_id = @p0; DELETE FROM telefono WHERE entidad_id = @p0;" &
                       " DELETE FROM cliente_cliente_cat WHERE cliente_id = @p0; DELETE FROM cliente WHERE entidad_id = @p0; DELETE FROM entidad WHERE id = @p0", id)
        Next
    End Sub

    ''' <summary>
    ''' The query returns a single value, which is the member's one invoice from Socio.
    ''' </summary>
    Private Shared Function Factura(entidad_id As Integer) As Integer
        Return CInt(BD.Escalar("SELECT id FROM factura WHERE entidad_id = @p0", entidad_id))
    End Function

    ''' <summary>Pays instalments of the member's invoice on that date.</summary>
    Private Shared Sub Cobrar(entidad_id As Integer, fecha As Date, ParamArray cuotas() As Integer)
        ' LAST_INSERT_ID gives the new COBRANZA process its id. That id is then passed back to
        ' MySQL as a parameter.
        Dim proceso = BD.Escalar("INSERT INTO proceso (operacion, fechahora) VALUES ('COBRANZA', @p0); SELECT LAST_INSERT_ID()", fecha)
        ' Each paid instalment gets a copy of its debit lines as credits (haber = debe) under the
        ' new process, which cancels that instalment's balance. For example, instalment 2's debit
        ' of 500 gets a 500 credit dated fecha.
        For Each c In cuotas
            BD.Escalar("INSERT INTO libro_diario (proceso_id, entidad_id, cuenta_id, haber, comprobante, cuota, cuotas, vencimiento) " &
                       "SELECT @p0, entidad_id, cuenta_id, debe, comprobante, cuota, cuotas, vencimiento FROM libro_diario WHERE entidad_id = @p1 AND cuota = @p2 AND debe > 0", proceso, entidad_id, c)
        Next
    End Sub

    ''' <summary>Empties the mobile database (this test run's own), as before a first export.</summary>
    Private Shared Sub VaciarMovil()
        ' With no client rows left in the mobile database, there is no last export date. The next
        ' search then takes every active member.
        EnMovil("DELETE FROM cliente; DELETE FROM venta")
    End Sub

    ''' <summary>Confirmar's steps: the export inside one mobile-database transaction.</summary>
    Private Shared Sub Exportar(cls As ClsExportarMovil)
        ' The commit makes the exported rows visible to EnMovil, which reads them through its own
        ' connection.
        modEntities.Movil.BL.ClsVariablesSesion.Instancia.IniciarTrn()
        cls.ActualziarBD()
        modEntities.Movil.BL.ClsVariablesSesion.Instancia.getTrn.Commit()
    End Sub

    ''' <summary>
    ''' Runs the screen's steps in the order its buttons run them: connect, load the active clients,
    ''' then load the sales. The progress bar exists only because CargarListasVentas takes one as an
    ''' argument.
    ''' </summary>
    Private Shared Function Buscar() As ClsExportarMovil
        Dim cls As New ClsExportarMovil
        cls.ConectarBd()
        cls.CargarListaClientesActivos()
        Using barra As New ProgressBar
            cls.CargarListasVentas(barra)
        End Using
        Return cls
    End Function

    <Fact>
    Public Sub DesdeElMenuConectaBuscaYExportaYLaSegundaVezNoHayNadaNuevo()
        ' Emptying the mobile database first is what makes the screen show "------" as the last
        ' client update.
        VaciarMovil()
        ' The member was changed two days ago, so a first export takes it.
        Dim id = Socio("90000001", ClsMain.FechaHoy.AddDays(-2))
        Try
            ' The phone and category 2 supply the telefono and categoria fields of the exported
            ' row.
            BD.Escalar("INSERT INTO telefono (entidad_id, cod_area, numero) VALUES (@p0, '379', '4909090'); INSERT INTO cliente_cliente_cat (cliente_id, cliente_categoria_id) VALUES (@p0, 2)", id)
            ' Confirm? yes; then the success notice.
            Using principal As New FrmPrincipal, dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
                principal.Show()
                principal.mnuExportarDatosMovil.PerformClick()
                Dim frm = principal.MdiChildren.OfType(Of FrmExportarDatosMovil).Single
                Application.DoEvents()
                ' The export panel stays off until the mobile database is connected.
                Assert.False(frm.pnlExportar.Enabled)
                frm.btnConectarBD.PerformClick()
                Assert.True(frm.pnlExportar.Enabled)
                Assert.Equal("------", frm.lblUltActClientes.Text)
                frm.btnBuscarClientes.PerformClick()
                frm.btnBuscarVentas.PerformClick()
                Assert.True(CInt(frm.lblCantActClientes.Text) > 0)
                Assert.True(CInt(frm.lblCantActVentas.Text) > 0)
                frm.btnConfirmarProceso.PerformClick()
                ' Dialogos stores each message as "title: text", so StartsWith matches the
                ' dialog's title.
                Assert.Contains(dlg.Mensajes, Function(m) m.StartsWith("Exportación Exitosa"))
            End Using
            Assert.Equal("SOCIO|90000001|CALLE 9|RESISTENCIA|CHACO|379-4909090|ADM. PUBLICA|2", EnMovil("SELECT CONCAT_WS('|', apellido, nombre, domicilio, localidad, provincia, telefono, categoria, categoria_id) FROM cliente WHERE id = @p0", id))
            ' The sale goes out with no instalment paid of 3, at 500 each.
            Assert.Equal("0009-90000001|MOROSO|NBCH|0|3|500.00|Administradora, Ana",
                         EnMovil("SELECT CONCAT_WS('|', nro_factura, estado, forma_pago, cuota, cuotas, importe, vendedor) FROM venta WHERE factura_id = @p0 AND cliente_id = @p1", Factura(id), id))
            ' This second search runs against a mobile database that now holds the member and its
            ' sale. Neither the client, nor the invoice as a new sale, nor the invoice as a sale
            ' to update may come back.
            Dim otra = Buscar()
            Assert.DoesNotContain(id, otra.lstCliente.Select(Function(c) c.id))
            Assert.DoesNotContain(Factura(id), otra.lstFactura.Select(Function(f) f.id))
            Assert.DoesNotContain(Factura(id), otra.lstVentaMovil.Select(Function(v) v.factura_id))
        Finally
            Borrar(id)
        End Try
    End Sub

    <Fact>
    Public Sub ConectarAOtroServidorDaElMensajeDelPrograma()
        ' The mobile session is cleared here and again after the host is restored, so that no
        ' session built for the other host carries over.
        modEntities.Movil.BL.ClsVariablesSesion.Instancia = Nothing
        ' The reserved .invalid domain never resolves, so the connection is sure to fail.
        BD.Escalar("UPDATE parametro SET valor = 'movil-db.invalid' WHERE nombre = 'BD_MOVIL_HOST'")
        Try
            ' Dialogos gets no answers, so every dialog, including the error message, is answered
            ' with OK.
            Using frm As New FrmExportarDatosMovil(ClsVariablesSesion.Instancia), dlg As New Dialogos()
                frm.Show()
                frm.btnConectarBD.PerformClick()
                ' Exactly one message must appear: the program's own connection error, with its
                ' title.
                Assert.Equal({"Sin Conexión Base de Datos Móvil: No se pudo conectar a la base de datos Móvil." & vbNewLine & "Revise la configuración de los Parámetros"}, dlg.Mensajes)
                Assert.False(frm.pnlExportar.Enabled)
                ' After a failed connection the export panel stays off, and the connect button
                ' stays on so the user can try again.
                Assert.True(frm.btnConectarBD.Enabled)
            End Using
        Finally
            ' Restores the host value the other tests connect to.
            BD.Escalar("UPDATE parametro SET valor = '127.0.0.1' WHERE nombre = 'BD_MOVIL_HOST'")
            modEntities.Movil.BL.ClsVariablesSesion.Instancia = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ClientesNuevosSonLosNoDadosDeBajaCambiadosDespuesDeLaUltimaExportacion()
        Dim hoy = ClsMain.FechaHoy
        ' Four members: one changed two days ago, one ten days ago, one never changed, and one
        ' changed two days ago that is then deregistered.
        Dim cambiado = Socio("90000011", hoy.AddDays(-2)), viejo = Socio("90000012", hoy.AddDays(-10)), nunca = Socio("90000013", Nothing), baja = Socio("90000014", hoy.AddDays(-2))
        Try
            ' A deregistered entity is left out of every export, first or later.
            BD.Escalar("UPDATE entidad SET baja = 1 WHERE id = @p0", baja)
            ' The mobile database is emptied after the members exist, so the next search behaves
            ' as a first export.
            VaciarMovil()
            ' A first export takes every active member, also those never changed.
            Dim cls = Buscar()
            Dim ids = cls.lstCliente.Select(Function(c) c.id).ToList
            ' AddressOf ids.Contains serves as the predicate, so the check passes only if all
            ' three active members are in the list.
            Assert.True({cambiado, viejo, nunca}.All(AddressOf ids.Contains))
            Assert.DoesNotContain(baja, ids)
            ' After one five days ago, only those changed since.
            EnMovil("INSERT INTO cliente (id, actualizacion) VALUES (999999, @p0)", hoy.AddDays(-5))
            cls = Buscar()
            Assert.Equal(hoy.AddDays(-5), cls.FechaUltimaActualizacionClientes)
            ids = cls.lstCliente.Select(Function(c) c.id).ToList
            ' Changed two days ago is later than the export five days ago, so this member is
            ' included. The member changed ten days ago, and the one with a null date, are left
            ' out.
            Assert.Contains(cambiado, ids)
            Assert.DoesNotContain(viejo, ids)
            Assert.DoesNotContain(nunca, ids)
            Assert.DoesNotContain(baja, ids)
        Finally
            Borrar(cambiado, viejo, nunca, baja)
        End Try
    End Sub

    <Fact>
    Public Sub VentasNuevasConSaldoCambiadasAlCobrarseYBorradasAlTerminarDePagarse()
        VaciarMovil()
        ' Neither member has a change date, so these checks turn on the invoices, not on the
        ' clients.
        Dim debe = Socio("90000021", Nothing), pagado = Socio("90000022", Nothing)
        Try
            ' All three instalments are paid, so this member's invoice has no balance and is not
            ' offered as a new sale.
            Cobrar(pagado, ClsMain.FechaHoy, 1, 2, 3)
            Dim cls = Buscar()
            Assert.Contains(Factura(debe), cls.lstFactura.Select(Function(f) f.id))
            Assert.DoesNotContain(Factura(pagado), cls.lstFactura.Select(Function(f) f.id))
            ' Once exported, this sale already exists in the mobile database. Later searches can
            ' only update it or delete it.
            Exportar(cls)

            ' One instalment paid and a bank's answer: the sale is to update, not new.
            Dim cobro = ClsMain.FechaHoy.AddDays(-1)
            Cobrar(debe, cobro, 1)
            ' The bank's answer is dated on the same day as the payment. It should reach the sale
            ' as rpta_banco.
            BD.Escalar("INSERT INTO rendicion_proceso (proceso_id, factura_id, entidad_id, fecha_rendicion, respuesta) VALUES (1, @p0, @p1, @p2, 'R10 FONDOS INSUFICIENTES')", Factura(debe), debe, cobro)
            cls = Buscar()
            ' An invoice already in the mobile database is no longer listed as new.
            Assert.DoesNotContain(Factura(debe), cls.lstFactura.Select(Function(f) f.id))
            Dim venta = cls.lstVentaMovil.Single(Function(v) v.factura_id = Factura(debe))
            ' "U" marks a sale to update. It carries the count of paid instalments, the last
            ' payment and settlement dates, and the bank's answer.
            Assert.Equal("U", venta.EstadoFila)
            Assert.Equal(1, venta.cuota)
            Assert.Equal(cobro, venta.ultcuota)
            Assert.Equal(cobro, venta.ultliq)
            Assert.Equal("R10 FONDOS INSUFICIENTES", venta.rpta_banco)
            Exportar(cls)
            Assert.Equal("1|R10 FONDOS INSUFICIENTES", EnMovil("SELECT CONCAT_WS('|', cuota, rpta_banco) FROM venta WHERE factura_id = @p0", Factura(debe)))

            ' Paid off, or its invoice gone: the sale leaves the app.
            Cobrar(debe, ClsMain.FechaHoy, 2, 3)
            ' This sale's invoice id exists only in the mobile database, as if its invoice had
            ' been deleted.
            EnMovil("INSERT INTO venta (factura_id, cliente_id) VALUES (999999999, @p0)", debe)
            cls = Buscar()
            ' Both rows are marked "D": the paid-off sale and the one whose invoice is missing.
            Assert.Equal({"D", "D"}, cls.lstVentaMovil.Where(Function(v) v.factura_id = Factura(debe) OrElse v.factura_id = 999999999).Select(Function(v) CStr(v.EstadoFila)))
            Exportar(cls)
            ' MySQL returns COUNT(*) as a 64-bit integer, hence the CLng.
            Assert.Equal(0L, CLng(EnMovil("SELECT COUNT(*) FROM venta WHERE factura_id IN (@p0, 999999999)", Factura(debe))))
        Finally
            ' The mobile sale with no invoice is not cleaned here; the last export already deleted
            ' it.
            Borrar(debe, pagado)
        End Try
    End Sub

End Class
