Imports modEntities
Imports modEntidad

''' <summary>A new member through FrmAsociado, as the main window's "Nuevo asociado" opens it.</summary>
Public Class AsociadosTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    ''' <summary>Fills a dialog's visible text boxes in order (Nothing and the rest as they are) and accepts it.</summary>
    Public Shared Function Llenar(ParamArray textos() As String) As Action(Of Form)
        Return Sub(f)
                   Dim cajas = Todos(f).OfType(Of TextBox).Where(Function(t) t.Visible).ToList
                   For i = 0 To textos.Length - 1
                       If textos(i) IsNot Nothing Then cajas(i).Text = textos(i)
                   Next
                   Todos(f).OfType(Of Button).First(Function(b) b.Text = "Aceptar").PerformClick()
               End Sub
    End Function

    Public Shared Function Todos(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Todos(x)))
    End Function

    ''' <summary>
    ''' Opens "Nuevo asociado", types a member with a phone, a mail, a bank account, a photo from
    ''' a file and the category, and saves (answering the confirmation, the success message and
    ''' the prefactura offer with the answers given after those of the dialogs). Returns the dialogs' texts.
    ''' </summary>
    Public Shared Function NuevoSocio(dni As String, apellido As String, ParamArray finales() As Object) As List(Of String)
        Dim foto = Path.Combine(Path.GetTempPath, "socio" & dni & ".png")
        Using bmp As New Bitmap(16, 16)
            bmp.Save(foto, Imaging.ImageFormat.Png)
        End Using
        Dim respuestas As New List(Of Object) From {Llenar("socio" & dni & "@example.com"), Llenar("2850590940090418135201"), foto}
        respuestas.AddRange(finales)
        Using principal As New FrmPrincipal, dlg As New Dialogos(respuestas.ToArray)
            principal.Show()
            principal.mnuNuevoAsociado.PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmAsociado).Single
            frm.txtDocumento.Text = dni
            frm.txtApellido.Text = apellido
            frm.txtNombre.Text = "ANA"
            frm.txtDomicilio.Text = "SAN MARTIN 13"
            frm.cbxPais.SelectedValue = 13001
            frm.cbxProvincia.SelectedValue = 1
            frm.cbxLocalidad.SelectedValue = 1
            frm.cbxCategoria.SelectedValue = 13001
            frm.txtCorAreaTel.Text = "362"
            frm.txtNroTel.Text = "4130001"
            frm.btnAgregarTel.PerformClick()
            frm.tabGeneral.SelectedTab = frm.tabDatosComple
            frm.chkMail.Checked = True
            frm.btoAddMail.PerformClick()
            frm.tabGeneral.SelectedTab = frm.tabAsociado
            frm.btnCtaBancNueva.PerformClick()
            Manejar(frm, "PbFoto_Click", frm, EventArgs.Empty)
            frm.btnGuardarCliente.PerformClick()
            Application.DoEvents()
            Return dlg.Mensajes
        End Using
    End Function

    ''' <summary>
    ''' Works the prefactura the member's screen opens: the diary and the book by their ids, the diary's
    ''' promotion from the line's menu (DlgPromocion), the payment turned into cash for the total, and saves.
    ''' The work runs after the answering timer's turn, so the timer answers the dialogs it opens.
    ''' </summary>
    Private Shared Function Prefactura() As Action(Of Form)
        Return Sub(f) f.BeginInvoke(New MethodInvoker(
            Sub()
                Dim pf = CType(f, FrmPrefacturaCliente)
                ' The seed's units are in the central depot; other tests give the vendor more depots.
                pf.cbxDeposito.SelectedItem = pf.cbxDeposito.Items.Cast(Of deposito).First(Function(d) d.id = 12001)
                For Each id In {"13001", "13003"}
                    pf.txtCodigoProducto.Text = id
                    pf.btnBuscarProducto.PerformClick()
                Next
                pf.dgvLineas.CurrentCell = pf.dgvLineas.Rows.Cast(Of DataGridViewRow).First(Function(r) r.DataBoundItem.producto_stk_id = 13001).Cells(1)
                pf.cmsLinea.Show(pf.dgvLineas, New Point(10, 10))
                pf.btnPromoProducto.PerformClick()
                pf.cmsLinea.Close()
                pf.dgvPago.CurrentCell = pf.dgvPago.Rows(0).Cells(0)
                pf.btnModificarPago.PerformClick()
                If pf.btnGuardar.Enabled Then pf.btnGuardar.PerformClick()
            End Sub))
    End Function

    Private Shared Function Promocion(id As Integer) As Action(Of Form)
        Return Sub(f)
                   Dim d = CType(f, DlgPromocion)
                   d.dgvPromociones.CurrentCell = d.dgvPromociones.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, promocion_linea).id = id).Cells(0)
                   d.btnAceptar.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub UnSocioNuevoSeGuardaConSusDatosYSuPrefacturaConPromocionQuedaTipoX()
        ' Save? Yes; saved; go to the prefactura? Yes; its promotion, payment, confirmation and success.
        Dim mensajes = NuevoSocio("13000101", "SOCIO ALTA", DialogResult.Yes, DialogResult.OK, DialogResult.Yes, Prefactura(), Promocion(13001),
                                  VentasSociosTests.Pago(13001, "2359,50"), DialogResult.Yes, DialogResult.OK)
        Dim id = CInt(BD.Escalar("SELECT id FROM entidad WHERE nro_documento = '13000101'"))
        Assert.Equal("SOCIO ALTA|ANA|1", BD.Escalar("SELECT CONCAT(apellido, '|', nombre, '|', localidad_id) FROM entidad WHERE id = @p0", id))
        Assert.Equal("362-4130001 socio13000101@example.com 13001 2850590940090418135201 1", BD.Escalar(
            "SELECT CONCAT((SELECT CONCAT(cod_area, '-', numero) FROM telefono WHERE entidad_id = @p0), ' ', (SELECT mail FROM mail WHERE entidad_id = @p0), ' '," &
            " (SELECT cliente_categoria_id FROM cliente_cliente_cat WHERE cliente_id = @p0), ' ', (SELECT cbu FROM entidad_cuenta WHERE entidad_id = @p0), ' ', (SELECT COUNT(*) FROM foto WHERE entidad_id = @p0))", id))
        Assert.Equal(1L, CLng(BD.Escalar("SELECT COUNT(*) FROM log WHERE tabla = 'cliente' AND log LIKE '%13000101%'")))
        Assert.Contains(mensajes, Function(m) m.Contains("PREFACTURA del cliente SOCIO ALTA, ANA"))
        ' The prefactura: type X by the vendor, the diary with its 5% off (50) and the book, paid in cash, with its call task.
        Dim pre = CInt(BD.Escalar("SELECT id FROM prefactura WHERE entidad_id = @p0", id))
        Assert.Equal("X:13001", BD.Escalar("SELECT CONCAT(tipo, ':', usuario_id) FROM prefactura WHERE id = @p0", pre))
        Assert.Equal("13001:50.00:13001,13003:0.00:0", BD.Escalar("SELECT GROUP_CONCAT(producto_stk_id, ':', bonificacion, ':', promocion_linea_id ORDER BY producto_stk_id) FROM prefactura_linea WHERE prefactura_id = @p0", pre))
        Assert.Equal("13001:2359.50", BD.Escalar("SELECT CONCAT(forma_pago_id, ':', importe) FROM prefactura_pago WHERE prefactura_id = @p0", pre))
        Assert.Equal(1L, CLng(BD.Escalar("SELECT COUNT(*) FROM tarea t JOIN prefactura p ON p.comunicacion_linea_id = t.comunicacion_linea_id WHERE p.id = @p0", pre)))
        Assert.Contains(mensajes, Function(m) m.Contains("La prefactura se ha guardado con éxito."))
    End Sub

    <Fact>
    Public Sub EditarUnSocioConservaSusDatosCrediticios()
        NuevoSocio("13000103", "SOCIO CREDITO", DialogResult.Yes, DialogResult.OK, DialogResult.No)
        Dim id = CInt(BD.Escalar("SELECT id FROM entidad WHERE nro_documento = '13000103'"))
        BD.Escalar("UPDATE dato_crediticio SET lugar_trabajo = 'HOSPITAL PERRANDO', estado_propiedad = 'Alquilada', habita_desde = '2020-03-01', fecha_fin = '2027-03-01', ingresos = 850000 WHERE entidad_id = @p0", id)
        Dim cli As New cliente
        cli.FillBycliente(id, ClsVariablesSesion.Instancia.getConn)
        ' Opened as the client hub opens it; a phone added, and saved.
        Using frm = CType(modPermisos.ClsPermisos.loadForm(New FrmAsociado(cli), True), FrmAsociado), dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
            frm.Show()
            frm.txtCorAreaTel.Text = "362"
            frm.txtNroTel.Text = "4130002"
            frm.btnAgregarTel.PerformClick()
            frm.btnGuardarCliente.PerformClick()
            Application.DoEvents()
            Assert.Contains(dlg.Mensajes, Function(m) m.Contains("El Cliente se ha guardado con éxito"))
        End Using
        Assert.Equal("HOSPITAL PERRANDO|Alquilada|2020-03-01|2027-03-01|850000.00|2", BD.Escalar(
            "SELECT CONCAT_WS('|', lugar_trabajo, estado_propiedad, habita_desde, fecha_fin, ingresos, (SELECT COUNT(*) FROM telefono WHERE entidad_id = @p0)) FROM dato_crediticio WHERE entidad_id = @p0", id))
    End Sub

    <Fact>
    Public Sub ModificarUnaPrefacturaConservaElProductoDeSuLineaSinUnidad()
        Dim pre As New ClsFacturaVta
        pre.Prefactura = New prefactura With {.entidad_id = 13002, .fecha = ClsMain.FechaHoy, .nro_prefactura = "0001-00013900", .sucursal_id = 1, .usuario_id = 13001}
        pre.Factura.Cliente = pre.Prefactura.Cliente
        pre.Factura.lst_FacturaLinea.Add(New factura_linea With {.producto_id = 13002, .cantidad = 1, .precio = 1000, .iva = 21, .descripcion = "LIBRO DEL SOCIO", .deposito_id = 12001})
        pre.Factura.lst_Pago.Add(New pago With {.forma_pago_id = 13001, .importe = 1210})
        VentasTests.EnTransaccion(pre, Sub() pre.PersistirPrefactura(False))
        Dim pf As New prefactura
        pf.FillByprefactura(pre.Prefactura.id, ClsVariablesSesion.Instancia.getConn)
        ' Opened as the client hub's Modificar Prefactura opens it, and saved again.
        Using frm = modPermisos.ClsPermisos.loadForm(New FrmPrefacturaCliente(pf, ClsVariablesSesion.Instancia), True), dlg As New Dialogos(DialogResult.Yes, DialogResult.OK)
            frm.MdiParent = Nothing
            frm.Show()
            CType(frm, FrmPrefacturaCliente).btnGuardar.PerformClick()
            Application.DoEvents()
            Assert.Contains(dlg.Mensajes, Function(m) m.Contains("La prefactura se ha guardado con éxito."))
        End Using
        Assert.Equal("13002:0", BD.Escalar("SELECT GROUP_CONCAT(producto_id, ':', producto_stk_id) FROM prefactura_linea WHERE prefactura_id = @p0", pf.id))
        Dim guardada As New prefactura
        guardada.FillByprefactura(pf.id, ClsVariablesSesion.Instancia.getConn)
        Assert.Equal(1210D, guardada.v_Total)
        Assert.Equal(1, guardada.vModificaciones)
    End Sub

    <Fact>
    Public Sub LaPrefacturaDeUnClienteSinVendedorSeCierraConVolver()
        Dim cli As New cliente
        cli.FillBycliente(3, ClsVariablesSesion.Instancia.getConn)
        ' Opened as the client hub's Prefactura button opens it, for a client whose category no seller covers.
        Using frm = CType(modPermisos.ClsPermisos.loadForm(New FrmPrefacturaCliente(cli), True), FrmPrefacturaCliente), dlg As New Dialogos(DialogResult.Yes)
            frm.MdiParent = Nothing
            frm.Show()
            frm.btnSalir.PerformClick()
            Application.DoEvents()
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub SinApellidoNoSeGuardaYLoDiceElCampo()
        Using principal As New FrmPrincipal, dlg As New Dialogos()
            principal.Show()
            principal.mnuNuevoAsociado.PerformClick()
            Dim frm = principal.MdiChildren.OfType(Of FrmAsociado).Single
            frm.txtDocumento.Text = "13000102"
            frm.txtNombre.Text = "SIN APELLIDO"
            frm.btnGuardarCliente.PerformClick()
            Application.DoEvents()
            Assert.Equal("Debe ingresar el Apellido", frm.ErrorProvider1.GetError(frm.txtApellido))
            Assert.Empty(dlg.Mensajes)
        End Using
        Assert.Null(BD.Escalar("SELECT id FROM entidad WHERE nro_documento = '13000102'"))
    End Sub

End Class
